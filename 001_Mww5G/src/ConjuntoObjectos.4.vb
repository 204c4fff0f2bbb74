' Builds the object search filter from the form's inputs when a search is confirmed.
' ProcurarRegistos first validates the date range and then walks the input fields in a fixed
' order. For each filled field it appends a clause to two parallel conditions: Condição in SQL
' form, and Principal.CondiçãoImpObjecto in a {Table.Field} formula form used for printing. With
' each clause it records a resource key in Principal.FObjectoParam, a matching value in
' Principal.FObjectoValor, and one readable line in Principal.FObjecto. Multi-valued selections
' are OR-ed inside one parenthesised group, and boolean columns are written as True/False or 1/0
' depending on Propriedades.MotorBD. At the end the SQL condition goes to
' Principal.CondiçãoObjecto and the form's DialogResult is set to OK.
Partial Public Class ConjuntoObjectos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When the date inputs fail validation, the method returns before touching any shared state.
    ''' Otherwise it empties the parameter lists and the summary, then extends both condition
    ''' strings clause by clause. X is the index shared by the four multi-value loops. CodPesqObj
    ''' holds the print-side pattern and CodPesqObj01 the SQL-side pattern, and both are reused
    ''' further down to hold whole boolean clauses rather than patterns.
    ''' </summary>
    Public Sub ProcurarRegistos()
        Dim X As Integer = 0
        Dim CodPesqObj As String = String.Empty
        Dim CodPesqObj01 As String = String.Empty

        'VALIDAR AS DATAS
        If DataObjDe.DateValue <> "" And IsDate(DataObjDe.DateValue) = False Then
            ' Exiting here leaves Condição, the Principal lists and DialogResult exactly as they
            ' were, so a failed validation has no side effects beyond the message.
            MsgBox(LoadString("F0883"), vbExclamation, LoadString("F0020"))
            DataObjDe.Focus()
            Exit Sub
        End If
        ' The upper bound gets the same check. It runs after the lower bound, so when both boxes
        ' are invalid only the lower one gets the message and the focus.
        If DataObjA.DateValue <> "" And IsDate(DataObjA.DateValue) = False Then
            MsgBox(LoadString("F0883"), vbExclamation, LoadString("F0020"))
            DataObjA.Focus()
            Exit Sub
        End If
        ' The ordering check runs only when both bounds are present, and both have already passed
        ' IsDate, so the CDate conversions have valid input. Equal dates pass. Only a lower bound
        ' later than the upper bound is refused, and focus goes to the upper box.
        If DataObjDe.DateValue <> "" And DataObjA.DateValue <> "" Then
            If CDate(DataObjDe.DateValue) > CDate(DataObjA.DateValue) Then
                MsgBox(LoadString("F0022"), vbExclamation, LoadString("F0020"))
                DataObjA.Focus()
                Exit Sub
            End If
        End If

        'CONDIÇÃO PARA A CONSULTA
        Condição = FiltroLogin.FiltroLoginObjectos(True)

        'INICIALIZAR A PESQUISA PARA A LISTA
        Principal.FObjectoParam.Clear()
        Principal.FObjectoValor.Clear()
        Principal.FObjecto = ""

        'FICHEIROS ORDEMSERVICO E OBJECTOS

        If CodObjecto.Text <> "" Then
            ' A filled code box produces two patterns from the same text. ValidarTextoPesquisa's
            ' result feeds the SQL LIKE and ValidarTextoImpressão's result feeds the print
            ' formula. Both pass through FixString before being placed between single quotes.
            CodPesqObj = ValidarTextoImpressão(CodObjecto.Text)
            CodPesqObj01 = ValidarTextoPesquisa(CodObjecto.Text)
            Condição = Condição & "AND Objectos.CodObjeto LIKE '" & FixString(CodPesqObj01) & "' "
            ' The print clause names the column as {Objectos.CodObjeto}, the formula syntax used
            ' throughout CondiçãoImpObjecto, while Condição uses plain Objectos.CodObjeto.
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CodObjeto} LIKE '" & FixString(CodPesqObj) & "' "

            ' The product name only picks which resource key labels this filter; the SQL and print
            ' clauses above are identical for every product. The raw box text, not the processed
            ' pattern, is stored in FObjectoValor and shown in FObjecto.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Principal.FObjectoParam.Add("F1530")
                Principal.FObjectoValor.Add(CodObjecto.Text)
                ' FObjecto is built one filter per line. The first entry is written without a
                ' separator and every later one is prefixed with vbNewLine. A code filter followed
                ' by a description filter therefore gives two lines, each made of a loaded label,
                ' a space and the typed text.
                If String.IsNullOrEmpty(Principal.FObjecto) Then
                    Principal.FObjecto = LoadString("F1530") & " " & CodObjecto.Text
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F1530") & " " & CodObjecto.Text
                End If
            Else
                ' Other products record the same filter under a different key; the remaining
                ' bookkeeping is unchanged.
                Principal.FObjectoParam.Add("F0625")
                Principal.FObjectoValor.Add(CodObjecto.Text)
                If String.IsNullOrEmpty(Principal.FObjecto) Then
                    Principal.FObjecto = LoadString("F0625") & " " & CodObjecto.Text
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0625") & " " & CodObjecto.Text
                End If
            End If

        End If
        ' The description filter mirrors the code filter on DscObjeto, including the per-product
        ' choice of key. CodPesqObj and CodPesqObj01 are overwritten here, which is fine because
        ' the code clause using them has already been appended.
        If DscObjecto.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(DscObjecto.Text)
            CodPesqObj01 = ValidarTextoPesquisa(DscObjecto.Text)
            Condição = Condição & "AND Objectos.DscObjeto LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.DscObjeto} LIKE '" & FixString(CodPesqObj) & "' "
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Principal.FObjectoParam.Add("F1531")
                Principal.FObjectoValor.Add(DscObjecto.Text)
                If String.IsNullOrEmpty(Principal.FObjecto) Then
                    Principal.FObjecto = LoadString("F1531") & " " & DscObjecto.Text
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F1531") & " " & DscObjecto.Text
                End If
            Else
                Principal.FObjectoParam.Add("F0597")
                Principal.FObjectoValor.Add(DscObjecto.Text)
                If String.IsNullOrEmpty(Principal.FObjecto) Then
                    Principal.FObjecto = LoadString("F0597") & " " & DscObjecto.Text
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0597") & " " & DscObjecto.Text
                End If
            End If
        End If
        ' The lower bound is appended with >= after FData formats it for SQL and FImpData for the
        ' print formula. No quotes are added around the value, so the formatting of the date
        ' literal is left entirely to those two helpers.
        If DataObjDe.DateValue <> "" Then
            Condição = Condição & "AND Objectos.DatObjeto >= " & FData(DataObjDe.DateValue) & " "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.DatObjeto} >= " & FImpData(DataObjDe.DateValue) & " "
            ' This pair is written first on purpose: if an upper bound follows, the next block
            ' finds it at the end of both lists and may replace it.
            Principal.FObjectoParam.Add("F3818")
            Principal.FObjectoValor.Add(DataObjDe.DateValue)
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = LoadString("F3818") & " " & DataObjDe.DateValue
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F3818") & " " & DataObjDe.DateValue
            End If
        End If

        ' The upper bound is compared with <= after passing through DiaCompleto, a step the lower
        ' bound does not get. When a lower bound was also given, the two are merged into a single
        ' summary entry instead of being listed separately.
        If DataObjA.DateValue <> "" Then
            Condição = Condição & "AND Objectos.DatObjeto <= " & FData(DiaCompleto(DataObjA.DateValue)) & " "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.DatObjeto} <= " & FImpData(DiaCompleto(DataObjA.DateValue)) & " "
            ' FObjecto can only be empty here if no earlier filter, including the lower date, was
            ' recorded. This branch is therefore the upper-bound-only case with nothing before it.
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjectoParam.Add("F3819")
                Principal.FObjectoValor.Add(DataObjA.DateValue)
                Principal.FObjecto = LoadString("F3819") & " " & DataObjA.DateValue
            Else
                ' The lower-bound block runs immediately before this one, so the last entries in
                ' both lists are its F3818 pair. They are removed and replaced by one entry. Its
                ' key packs F3818, the lower date and F0025, separated by vbNewLine, and its value
                ' is the upper date. Example, lower L and upper U: the last line goes from "<F3818
                ' text> L" to "<F3818 text> L <F0025 text> U", and the list counts are unchanged.
                If DataObjDe.DateValue <> "" Then
                    Principal.FObjectoParam.RemoveAt(Principal.FObjectoParam.Count - 1)
                    Principal.FObjectoValor.RemoveAt(Principal.FObjectoValor.Count - 1)
                    Principal.FObjectoParam.Add("F3818" & vbNewLine & DataObjDe.DateValue & vbNewLine & "F0025")
                    Principal.FObjectoValor.Add(DataObjA.DateValue)
                    ' The upper date is joined with a space, not vbNewLine, so the range stays on
                    ' the line the lower bound already started.
                    Principal.FObjecto = Principal.FObjecto & " " & LoadString("F0025") & " " & DataObjA.DateValue
                Else
                    ' This is an upper bound without a lower bound, following other filters; it is
                    ' recorded as a separate F3819 line.
                    Principal.FObjectoParam.Add("F3819")
                    Principal.FObjectoValor.Add(DataObjA.DateValue)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F3819") & " " & DataObjA.DateValue
                End If
            End If
        End If
        ' The next three text fields each add a LIKE clause on their own column (CodEstObj,
        ' MatricObj, CodEime__), using the same pattern pair as the code filter. Each has one
        ' fixed key, whatever the product.
        If CodEstruturado.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(CodEstruturado.Text)
            CodPesqObj01 = ValidarTextoPesquisa(CodEstruturado.Text)
            Condição = Condição & "AND Objectos.CodEstObj LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CodEstObj} LIKE '" & FixString(CodPesqObj) & "' "
            Principal.FObjectoParam.Add("F2021")
            Principal.FObjectoValor.Add(CodEstruturado.Text)
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = LoadString("F2021") & " " & CodEstruturado.Text
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F2021") & " " & CodEstruturado.Text
            End If
        End If
        ' The same pattern is applied to MatricObj under key F2971. As elsewhere, the summary
        ' shows the unprocessed text, not the LIKE pattern.
        If CodMatricula.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(CodMatricula.Text)
            CodPesqObj01 = ValidarTextoPesquisa(CodMatricula.Text)
            Condição = Condição & "AND Objectos.MatricObj LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.MatricObj} LIKE '" & FixString(CodPesqObj) & "' "
            Principal.FObjectoParam.Add("F2971")
            Principal.FObjectoValor.Add(CodMatricula.Text)
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = LoadString("F2971") & " " & CodMatricula.Text
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F2971") & " " & CodMatricula.Text
            End If
        End If
        ' The same pattern is applied to CodEime__ under key F2972.
        If CodEMM.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(CodEMM.Text)
            CodPesqObj01 = ValidarTextoPesquisa(CodEMM.Text)
            Condição = Condição & "AND Objectos.CodEime__ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CodEime__} LIKE '" & FixString(CodPesqObj) & "' "
            Principal.FObjectoParam.Add("F2972")
            Principal.FObjectoValor.Add(CodEMM.Text)
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = LoadString("F2972") & " " & CodEMM.Text
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F2972") & " " & CodEMM.Text
            End If
        End If

        ' For the first user field, the SQL clause, the print clause and the F2635 key are fixed,
        ' but the summary line varies. When ObjectosParam.CodObjecto01 holds text, that text
        ' followed by the F0635 label replaces the F2635 label. FObjectoParam still gets F2635
        ' either way, so the key list and FObjecto can show different captions for this filter.
        If CodUtilizador01.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(CodUtilizador01.Text)
            CodPesqObj01 = ValidarTextoPesquisa(CodUtilizador01.Text)
            Condição = Condição & "AND Objectos.CodUsr01_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CodUsr01_} LIKE '" & FixString(CodPesqObj) & "' "

            Principal.FObjectoParam.Add("F2635")
            Principal.FObjectoValor.Add(CodUtilizador01.Text)
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If ObjectosParam.CodObjecto01 <> "" Then
                    Principal.FObjecto = ObjectosParam.CodObjecto01 & " " & LoadString("F0635") & " " & CodUtilizador01.Text
                Else
                    Principal.FObjecto = LoadString("F2635") & " " & CodUtilizador01.Text
                End If
            Else
                If ObjectosParam.CodObjecto01 <> "" Then
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & ObjectosParam.CodObjecto01 & " " & LoadString("F0635") & " " & CodUtilizador01.Text
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F2635") & " " & CodUtilizador01.Text
                End If
            End If
        End If
        ' The second user field works the same way on CodUsr02_, with ObjectosParam.CodObjecto02
        ' as the optional caption and F2636 as the fixed key.
        If CodUtilizador02.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(CodUtilizador02.Text)
            CodPesqObj01 = ValidarTextoPesquisa(CodUtilizador02.Text)
            Condição = Condição & "AND Objectos.CodUsr02_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CodUsr02_} LIKE '" & FixString(CodPesqObj) & "' "

            Principal.FObjectoParam.Add("F2636")
            Principal.FObjectoValor.Add(CodUtilizador02.Text)
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If ObjectosParam.CodObjecto02 <> "" Then
                    Principal.FObjecto = ObjectosParam.CodObjecto02 & " " & LoadString("F0635") & " " & CodUtilizador02.Text
                Else
                    Principal.FObjecto = LoadString("F2636") & " " & CodUtilizador02.Text
                End If
            Else
                If ObjectosParam.CodObjecto02 <> "" Then
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & ObjectosParam.CodObjecto02 & " " & LoadString("F0635") & " " & CodUtilizador02.Text
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F2636") & " " & CodUtilizador02.Text
                End If
            End If
        End If
        ' CBSistema rows are offset by one from CodSistema: row i+1 shows CodSistema(i), as the +1
        ' in the selections and Items(X + 1) below rely on. SelectedIndex -1 (free text) or 0
        ' therefore means no listed code is chosen. If the user typed something, it is treated as
        ' a code to add.
        If CBSistema.SelectedIndex = -1 Or CBSistema.SelectedIndex = 0 Then
            If CBSistema.Text <> "" Then
                ' A typed code not yet in CodSistema is appended and CarregarSistema is called.
                ' The code is then looked up again: if found, the combo moves to its row; if not,
                ' the text is replaced by "<-->". A code already in the list is only selected, so
                ' typing it twice does not add a duplicate.
                If CodSistema.IndexOf(CBSistema.Text) = -1 Then
                    CodSistema.Add(CBSistema.Text)
                    CarregarSistema()
                    If CodSistema.IndexOf(CBSistema.Text) <> -1 Then
                        CBSistema.SelectedIndex = CodSistema.IndexOf(CBSistema.Text) + 1
                    Else
                        CBSistema.Text = "<-->"
                    End If
                Else
                    CBSistema.SelectedIndex = CodSistema.IndexOf(CBSistema.Text) + 1
                End If
            End If
        End If
        ' Every code accumulated in CodSistema is used, not only the one visible in the combo. The
        ' codes are OR-ed inside one parenthesised group. With codes S1 and S2, Condição gains
        ' "AND ((CodSistem = 'S1' OR CodSistem LIKE p1) OR (CodSistem = 'S2' OR CodSistem LIKE
        ' p2)) ". Each p is built from its code plus a trailing dot.
        If CodSistema.Count <> 0 Then
            Condição = Condição & "AND ("
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND ("
            For X = 0 To CodSistema.Count - 1
                ' The LIKE pattern is built from the code followed by a dot, while the =
                ' comparison covers the bare code. Each listed code is therefore tested against
                ' both forms, on both the SQL and the print side.
                CodPesqObj = ValidarTextoImpressão(CodSistema.Item(X) & ".")
                CodPesqObj01 = ValidarTextoPesquisa(CodSistema.Item(X) & ".")
                ' The first term opens the group without OR and every later term is prefixed with
                ' OR, so the group never starts with an operator. Only the first iteration checks
                ' whether FObjecto is empty, because by the second one it has already written a
                ' line.
                If X = 0 Then
                    Condição = Condição & "(Objectos.CodSistem = '" & FixString(CodSistema.Item(X)) & "' OR Objectos.CodSistem LIKE '" & FixString(CodPesqObj01) & "') "
                    Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "({Objectos.CodSistem} = '" & FixString(CodSistema.Item(X)) & "' OR {Objectos.CodSistem} LIKE '" & FixString(CodPesqObj) & "') "
                    Principal.FObjectoParam.Add("F0626")
                    ' The recorded value is combo row X + 1, the displayed entry for
                    ' CodSistema(X). It matches the code only while the one-row offset holds.
                    Principal.FObjectoValor.Add(CBSistema.Items(X + 1))
                    If String.IsNullOrEmpty(Principal.FObjecto) Then
                        Principal.FObjecto = LoadString("F0626") & " " & CBSistema.Items(X + 1)
                    Else
                        Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0626") & " " & CBSistema.Items(X + 1)
                    End If
                Else
                    ' Later codes are added as further OR alternatives, and each still records its
                    ' own F0626 pair and summary line.
                    Condição = Condição & "OR (Objectos.CodSistem = '" & FixString(CodSistema.Item(X)) & "' OR Objectos.CodSistem LIKE '" & FixString(CodPesqObj01) & "') "
                    Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "OR ({Objectos.CodSistem} = '" & FixString(CodSistema.Item(X)) & "' OR {Objectos.CodSistem} LIKE '" & FixString(CodPesqObj) & "') "
                    Principal.FObjectoParam.Add("F0626")
                    Principal.FObjectoValor.Add(CBSistema.Items(X + 1))
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0626") & " " & CBSistema.Items(X + 1)
                End If
            Next
            ' Closes the group opened before the loop. Both strings get the same closing, so their
            ' parentheses stay balanced.
            Condição = Condição & ") "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & ") "
        End If

        ' Tag carries the code actually filtered on, while Text is what the user sees. If Tag is
        ' empty and Text is not, the typed text becomes the code. If Tag is set but Text was
        ' cleared, Tag is emptied too, which drops the filter. Otherwise the code already in Tag
        ' stays, even if Text now shows something else.
        If CodTipoObjecto.Tag = String.Empty Or CodTipoObjecto.Tag = "" Then
            If CodTipoObjecto.Text <> String.Empty And CodTipoObjecto.Text <> "" Then
                CodTipoObjecto.Tag = CodTipoObjecto.Text
            End If
        Else
            If CodTipoObjecto.Text = String.Empty Or CodTipoObjecto.Text = "" Then
                CodTipoObjecto.Tag = CodTipoObjecto.Text
            End If
        End If
        ' The filter tests CodTipObj for equality with the Tag code. FObjectoValor and FObjecto
        ' receive the displayed Text instead.
        If CodTipoObjecto.Tag <> "" Then
            Condição = Condição & "AND Objectos.CodTipObj = '" & FixString(CodTipoObjecto.Tag) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CodTipObj} = '" & FixString(CodTipoObjecto.Tag) & "' "
            Principal.FObjectoParam.Add("F0627")
            Principal.FObjectoValor.Add(CodTipoObjecto.Text)
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = Principal.FObjecto & LoadString("F0627") & " " & CodTipoObjecto.Text
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0627") & " " & CodTipoObjecto.Text
            End If
        End If
        ' One outer group is opened when either entity-type box is ticked, and it is closed after
        ' both have been handled. The cost-centre and client parts therefore form a single AND
        ' term of the overall condition.
        If CBCentroCusto.Checked Or CBCliente.Checked Then
            Condição = Condição & "AND ("
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND ("
        End If

        ' Inside the group, SQL gives AND precedence over OR, so the cost-centre code list
        ' attaches only to FlgTipEnt = 'I'. Example, both boxes ticked, one cost centre C and no
        ' clients: "AND ((FlgTipEnt = 'I') AND ((CodCenCst = 'C' OR ...)) OR (FlgTipEnt = 'E')) ".
        ' This keeps every 'E' row and only the 'I' rows under C.
        If CBCentroCusto.Checked Then
            Condição = Condição & "(Objectos.FlgTipEnt = 'I') "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "({Objectos.FlgTipEnt} = 'I') "

            ' Typed cost-centre codes get the same add-and-reselect handling as the system combo,
            ' against CodCenCusto and CBCodCenCusto, with CarregarCentroCusto as the reload.
            If CBCodCenCusto.SelectedIndex = -1 Or CBCodCenCusto.SelectedIndex = 0 Then
                If CBCodCenCusto.Text <> "" Then
                    If CodCenCusto.IndexOf(CBCodCenCusto.Text) = -1 Then
                        CodCenCusto.Add(CBCodCenCusto.Text)
                        CarregarCentroCusto()
                        If CodCenCusto.IndexOf(CBCodCenCusto.Text) <> -1 Then
                            CBCodCenCusto.SelectedIndex = CodCenCusto.IndexOf(CBCodCenCusto.Text) + 1
                        Else
                            CBCodCenCusto.Text = "<-->"
                        End If
                    Else
                        CBCodCenCusto.SelectedIndex = CodCenCusto.IndexOf(CBCodCenCusto.Text) + 1
                    End If
                End If
            End If
            ' Each cost-centre code matches CodCenCst exactly or through a LIKE pattern. The
            ' pattern comes from ToChildTree on the SQL side and ToChildTreePrint on the print
            ' side, both applied to FixString of the code with a dot appended.
            If CodCenCusto.Count <> 0 Then
                Condição = Condição & "AND ("
                Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND ("
                For X = 0 To CodCenCusto.Count - 1
                    If X = 0 Then
                        Condição = Condição & "(Objectos.CodCenCst = '" & FixString(CodCenCusto.Item(X)) & "' OR Objectos.CodCenCst LIKE '" & FixString(CodCenCusto.Item(X) & ".").ToChildTree & "') "
                        Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "({Objectos.CodCenCst} = '" & FixString(CodCenCusto.Item(X)) & "' OR {Objectos.CodCenCst} LIKE '" & FixString(CodCenCusto.Item(X) & ".").ToChildTreePrint & "') "
                        ' Each code adds one F0062 pair whose value is combo row X + 1. The
                        ' summary therefore lists one line per selected cost centre.
                        Principal.FObjectoParam.Add("F0062")
                        Principal.FObjectoValor.Add(CBCodCenCusto.Items(X + 1))
                        If String.IsNullOrEmpty(Principal.FObjecto) Then
                            Principal.FObjecto = LoadString("F0062") & " " & CBCodCenCusto.Items(X + 1)
                        Else
                            Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0062") & " " & CBCodCenCusto.Items(X + 1)
                        End If
                    Else
                        ' Later cost centres join with OR inside the same parentheses. FObjecto is
                        ' already non-empty at this point, so the line is always prefixed with
                        ' vbNewLine.
                        Condição = Condição & "OR (Objectos.CodCenCst = '" & FixString(CodCenCusto.Item(X)) & "' OR Objectos.CodCenCst LIKE '" & FixString(CodCenCusto.Item(X) & ".").ToChildTree & "') "
                        Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "OR ({Objectos.CodCenCst} = '" & FixString(CodCenCusto.Item(X)) & "' OR {Objectos.CodCenCst} LIKE '" & FixString(CodCenCusto.Item(X) & ".").ToChildTreePrint & "') "
                        Principal.FObjectoParam.Add("F0062")
                        Principal.FObjectoValor.Add(CBCodCenCusto.Items(X + 1))
                        Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0062") & " " & CBCodCenCusto.Items(X + 1)
                    End If
                Next
                Condição = Condição & ") "
                Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & ") "
            End If
        End If

        ' The client branch starts with OR only when the cost-centre branch has already written
        ' its term; on its own it opens the group directly. Reading CBCentroCusto.Checked again
        ' gives the same state that decided whether the group was opened.
        If CBCliente.Checked Then
            If CBCentroCusto.Checked = False Then
                Condição = Condição & "(Objectos.FlgTipEnt = 'E') "
                Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "({Objectos.FlgTipEnt} = 'E') "
            Else
                Condição = Condição & "OR (Objectos.FlgTipEnt = 'E') "
                Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "OR ({Objectos.FlgTipEnt} = 'E') "
            End If

            ' Typed client codes go through the same add-and-reselect step, with CarregarCliente
            ' reloading the combo.
            If CBCodCliente.SelectedIndex = -1 Or CBCodCliente.SelectedIndex = 0 Then
                If CBCodCliente.Text <> "" Then
                    If CodCliente.IndexOf(CBCodCliente.Text) = -1 Then
                        CodCliente.Add(CBCodCliente.Text)
                        CarregarCliente()
                        If CodCliente.IndexOf(CBCodCliente.Text) <> -1 Then
                            CBCodCliente.SelectedIndex = CodCliente.IndexOf(CBCodCliente.Text) + 1
                        Else
                            CBCodCliente.Text = "<-->"
                        End If
                    Else
                        CBCodCliente.SelectedIndex = CodCliente.IndexOf(CBCodCliente.Text) + 1
                    End If
                End If
            End If
            ' Clients are matched only by equality on CodCliNte. Unlike systems, cost centres and
            ' locations, there is no LIKE alternative for dotted codes.
            If CodCliente.Count <> 0 Then
                Condição = Condição & "AND ("
                Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND ("
                For X = 0 To CodCliente.Count - 1
                    If X = 0 Then
                        ' Following the precedence rule above, these client alternatives bind to
                        ' the FlgTipEnt = 'E' term that precedes them, not to the cost-centre
                        ' term.
                        Condição = Condição & "(Objectos.CodCliNte = '" & FixString(CodCliente.Item(X)) & "') "
                        Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "({Objectos.CodCliNte} = '" & FixString(CodCliente.Item(X)) & "') "
                        Principal.FObjectoParam.Add("F0063")
                        Principal.FObjectoValor.Add(CBCodCliente.Items(X + 1))
                        If String.IsNullOrEmpty(Principal.FObjecto) Then
                            Principal.FObjecto = LoadString("F0063") & " " & CBCodCliente.Items(X + 1)
                        Else
                            Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0063") & " " & CBCodCliente.Items(X + 1)
                        End If
                    Else
                        ' Further clients are OR-ed in, each recording an F0063 pair with its
                        ' combo row as value.
                        Condição = Condição & "OR (Objectos.CodCliNte = '" & FixString(CodCliente.Item(X)) & "') "
                        Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "OR ({Objectos.CodCliNte} = '" & FixString(CodCliente.Item(X)) & "') "
                        Principal.FObjectoParam.Add("F0063")
                        Principal.FObjectoValor.Add(CBCodCliente.Items(X + 1))
                        Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0063") & " " & CBCodCliente.Items(X + 1)
                    End If
                Next
                Condição = Condição & ") "
                Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & ") "
            End If
        End If

        ' Closes the group opened before the cost-centre block. The test is the same, so every
        ' opened parenthesis is closed.
        If CBCentroCusto.Checked Or CBCliente.Checked Then
            Condição = Condição & ") "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & ") "
        End If

        ' Locations get the same typed-code handling against CodLocalizacao and CBLocal, with
        ' CarregarLocalizacao as the reload.
        If CBLocal.SelectedIndex = -1 Or CBLocal.SelectedIndex = 0 Then
            If CBLocal.Text <> "" Then
                If CodLocalizacao.IndexOf(CBLocal.Text) = -1 Then
                    CodLocalizacao.Add(CBLocal.Text)
                    CarregarLocalizacao()
                    If CodLocalizacao.IndexOf(CBLocal.Text) <> -1 Then
                        CBLocal.SelectedIndex = CodLocalizacao.IndexOf(CBLocal.Text) + 1
                    Else
                        CBLocal.Text = "<-->"
                    End If
                Else
                    CBLocal.SelectedIndex = CodLocalizacao.IndexOf(CBLocal.Text) + 1
                End If
            End If
        End If
        ' Location codes are OR-ed in their own group. Each matches CodLocObj exactly or through
        ' ToChildTree/ToChildTreePrint on the code plus a dot, and each records one F4097 entry
        ' with its combo row as the value.
        If CodLocalizacao.Count <> 0 Then
            Condição = Condição & "AND ("
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND ("
            For X = 0 To CodLocalizacao.Count - 1
                If X = 0 Then
                    Condição = Condição & "(Objectos.CodLocObj = '" & FixString(CodLocalizacao.Item(X)) & "' OR Objectos.CodLocObj LIKE '" & FixString(CodLocalizacao.Item(X) & ".").ToChildTree & "') "
                    Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "({Objectos.CodLocObj} = '" & FixString(CodLocalizacao.Item(X)) & "' OR {Objectos.CodLocObj} LIKE '" & FixString(CodLocalizacao.Item(X) & ".").ToChildTreePrint & "') "
                    Principal.FObjectoParam.Add("F4097")
                    Principal.FObjectoValor.Add(CBLocal.Items(X + 1))
                    If String.IsNullOrEmpty(Principal.FObjecto) Then
                        Principal.FObjecto = LoadString("F4097") & " " & CBLocal.Items(X + 1)
                    Else
                        Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F4097") & " " & CBLocal.Items(X + 1)
                    End If
                Else
                    Condição = Condição & "OR (Objectos.CodLocObj = '" & FixString(CodLocalizacao.Item(X)) & "' OR Objectos.CodLocObj LIKE '" & FixString(CodLocalizacao.Item(X) & ".").ToChildTree & "') "
                    Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "OR ({Objectos.CodLocObj} = '" & FixString(CodLocalizacao.Item(X)) & "' OR {Objectos.CodLocObj} LIKE '" & FixString(CodLocalizacao.Item(X) & ".").ToChildTreePrint & "') "
                    Principal.FObjectoParam.Add("F4097")
                    Principal.FObjectoValor.Add(CBLocal.Items(X + 1))
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F4097") & " " & CBLocal.Items(X + 1)
                End If
            Next
            Condição = Condição & ") "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & ") "
        End If

        ' The responsible field follows the same Tag/Text rule as the object type. Tag is the code
        ' used in the equality on CodFunCnr, Text is what the summary shows, and clearing Text
        ' clears Tag.
        If CodResponsavel.Tag = String.Empty Or CodResponsavel.Tag = "" Then
            If CodResponsavel.Text <> String.Empty And CodResponsavel.Text <> "" Then
                CodResponsavel.Tag = CodResponsavel.Text
            End If
        Else
            If CodResponsavel.Text = String.Empty Or CodResponsavel.Text = "" Then
                CodResponsavel.Tag = CodResponsavel.Text
            End If
        End If
        If CodResponsavel.Tag <> "" Then
            Condição = Condição & "AND Objectos.CodFunCnr = '" & FixString(CodResponsavel.Tag) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CodFunCnr} = '" & FixString(CodResponsavel.Tag) & "' "
            ' Only the key differs by product. When FObjecto is empty, prefixing it adds nothing,
            ' so the line starts fresh.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Principal.FObjectoParam.Add("F0645")
                Principal.FObjectoValor.Add(CodResponsavel.Text)
                If String.IsNullOrEmpty(Principal.FObjecto) Then
                    Principal.FObjecto = Principal.FObjecto & LoadString("F0645") & " " & CodResponsavel.Text
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0645") & " " & CodResponsavel.Text
                End If
            Else
                Principal.FObjectoParam.Add("F0628")
                Principal.FObjectoValor.Add(CodResponsavel.Text)
                If String.IsNullOrEmpty(Principal.FObjecto) Then
                    Principal.FObjecto = Principal.FObjecto & LoadString("F0628") & " " & CodResponsavel.Text
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0628") & " " & CodResponsavel.Text
                End If
            End If
        End If

        ' The supplier field follows the Tag/Text rule and filters CodForNcd by equality, under
        ' key F0031.
        If CodFornecedor.Tag = String.Empty Or CodFornecedor.Tag = "" Then
            If CodFornecedor.Text <> String.Empty And CodFornecedor.Text <> "" Then
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        Else
            If CodFornecedor.Text = String.Empty Or CodFornecedor.Text = "" Then
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        End If
        If CodFornecedor.Tag <> "" Then
            Condição = Condição & "AND Objectos.CodForNcd = '" & FixString(CodFornecedor.Tag) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CodForNcd} = '" & FixString(CodFornecedor.Tag) & "' "
            Principal.FObjectoParam.Add("F0031")
            Principal.FObjectoValor.Add(CodFornecedor.Text)
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = Principal.FObjecto & LoadString("F0031") & " " & CodFornecedor.Text
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0031") & " " & CodFornecedor.Text
            End If
        End If

        ' The family field follows the Tag/Text rule and filters CodFmlObj by equality, under key
        ' F0169.
        If CodFamilia.Tag = String.Empty Or CodFamilia.Tag = "" Then
            If CodFamilia.Text <> String.Empty And CodFamilia.Text <> "" Then
                CodFamilia.Tag = CodFamilia.Text
            End If
        Else
            If CodFamilia.Text = String.Empty Or CodFamilia.Text = "" Then
                CodFamilia.Tag = CodFamilia.Text
            End If
        End If
        If CodFamilia.Tag <> "" Then
            Condição = Condição & "AND Objectos.CodFmlObj = '" & FixString(CodFamilia.Tag) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CodFmlObj} = '" & FixString(CodFamilia.Tag) & "' "
            Principal.FObjectoParam.Add("F0169")
            Principal.FObjectoValor.Add(CodFamilia.Text)
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = Principal.FObjecto & LoadString("F0169") & " " & CodFamilia.Text
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0169") & " " & CodFamilia.Text
            End If
        End If

        ' Boolean columns are written per database engine: JET gets True and SQL gets 1, while the
        ' print formula always uses True. The clause is built in CodPesqObj01 and then appended
        ' after a leading "AND ".
        If CBViatura.Checked Then
            If Propriedades.MotorBD = "JET" Then
                CodPesqObj01 = "Objectos.ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CodPesqObj01 = "Objectos.ObjFrota_ = 1 "
            End If
            Condição = Condição & "AND " & CodPesqObj01
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.ObjFrota_} = True "
            ' The filter applies for every product, but only products other than AWW and AWWE
            ' record it in the lists and the summary.
            If Principal.Produto <> "AWW" And Principal.Produto <> "AWWE" Then
                Principal.FObjectoParam.Add("F0629")
                ' Flag-only filters have no user value, so an empty string keeps FObjectoValor
                ' aligned with its key.
                Principal.FObjectoValor.Add("")
                If String.IsNullOrEmpty(Principal.FObjecto) Then
                    Principal.FObjecto = Principal.FObjecto & LoadString("F0629")
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0629")
                End If
            End If
        End If

        ' The same engine-specific flag test is applied to ObjEime__. Again it is recorded only
        ' outside AWW and AWWE.
        If CBDMM.Checked Then
            If Propriedades.MotorBD = "JET" Then
                CodPesqObj01 = "Objectos.ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CodPesqObj01 = "Objectos.ObjEime__ = 1 "
            End If
            Condição = Condição & "AND " & CodPesqObj01
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.ObjEime__} = True "
            If Principal.Produto <> "AWW" And Principal.Produto <> "AWWE" Then
                Principal.FObjectoParam.Add("F0630")
                Principal.FObjectoValor.Add("")
                If String.IsNullOrEmpty(Principal.FObjecto) Then
                    Principal.FObjecto = Principal.FObjecto & LoadString("F0630")
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0630")
                End If
            End If
        End If

        ' The availability boxes work as a pair. With only one ticked, the query tests IndObjeto
        ' for that state. With both ticked, neither adds a clause, so availability is not
        ' filtered, yet each ticked box still adds its summary entry. This side counts NULL as
        ' false, using IS NULL in SQL and IsNull() in the print formula.
        If CBDisponivel.Checked Then
            If CBIndisponivel.Checked = False Then
                If Propriedades.MotorBD = "JET" Then
                    CodPesqObj01 = "(Objectos.IndObjeto IS NULL OR Objectos.IndObjeto = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CodPesqObj01 = "(Objectos.IndObjeto IS NULL OR Objectos.IndObjeto = 0) "
                End If
                Condição = Condição & "AND " & CodPesqObj01
                Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND (IsNull({Objectos.IndObjeto}) OR {Objectos.IndObjeto} = False)  "
            End If
            ' The key is chosen by product whether or not a clause was added, so the summary shows
            ' the ticked box even when the pair cancels out.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Principal.FObjectoParam.Add("F2622")
                Principal.FObjectoValor.Add("")
            Else
                Principal.FObjectoParam.Add("F2623")
                Principal.FObjectoValor.Add("")
            End If
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjecto = LoadString("F2622")
                Else
                    Principal.FObjecto = LoadString("F2623")
                End If
            Else
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F2622")
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F2623")
                End If
            End If
        End If
        ' The other side of the pair tests IndObjeto for true only, so rows where it is NULL are
        ' not matched here.
        If CBIndisponivel.Checked Then
            If CBDisponivel.Checked = False Then
                If Propriedades.MotorBD = "JET" Then
                    CodPesqObj01 = "Objectos.IndObjeto = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CodPesqObj01 = "Objectos.IndObjeto = 1 "
                End If
                Condição = Condição & "AND " & CodPesqObj01
                Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.IndObjeto} = True "
            End If
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Principal.FObjectoParam.Add("F1608")
                Principal.FObjectoValor.Add("")
            Else
                Principal.FObjectoParam.Add("F1257")
                Principal.FObjectoValor.Add("")
            End If
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjecto = LoadString("F1608")
                Else
                    Principal.FObjecto = LoadString("F1257")
                End If
            Else
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F1608")
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F1257")
                End If
            End If
        End If

        ' The flag on ObjFermta uses key F4229 for every product.
        If CBFerramenta.Checked Then
            If Propriedades.MotorBD = "JET" Then
                CodPesqObj01 = "Objectos.ObjFermta = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CodPesqObj01 = "Objectos.ObjFermta = 1 "
            End If
            Condição = Condição & "AND " & CodPesqObj01
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.ObjFermta} = True "
            Principal.FObjectoParam.Add("F4229")
            Principal.FObjectoValor.Add("")
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = LoadString("F4229")
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F4229")
            End If
        End If

        ' The flag on FlgManute uses key F4123 or F4122, chosen by product.
        If CBEmManutencao.Checked Then
            If Propriedades.MotorBD = "JET" Then
                CodPesqObj01 = "Objectos.FlgManute = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CodPesqObj01 = "Objectos.FlgManute = 1"
            End If
            Condição = Condição & "AND " & CodPesqObj01
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.FlgManute} = True "
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Principal.FObjectoParam.Add("F4123")
                Principal.FObjectoValor.Add("")
            Else
                Principal.FObjectoParam.Add("F4122")
                Principal.FObjectoValor.Add("")
            End If
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjecto = LoadString("F4123")
                Else
                    Principal.FObjecto = LoadString("F4122")
                End If
            Else
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F4123")
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F4122")
                End If
            End If
        End If

        ' The active/inactive test is always applied. Ticked selects FlgActivo false, unticked
        ' selects true, so a search never mixes the two. Both branches add a summary entry, which
        ' means FObjecto is non-empty from here on.
        If CBInactivo.Checked Then
            If Propriedades.MotorBD = "JET" Then
                CodPesqObj01 = "Objectos.FlgActivo = False "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CodPesqObj01 = "Objectos.FlgActivo = 0 "
            End If
            ' Here CodPesqObj and CodPesqObj01 hold whole clauses rather than patterns. They are
            ' appended once, after both branches, instead of inside each branch.
            CodPesqObj = "{Objectos.FlgActivo} = False "
            If Principal.FObjecto = "" Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjectoParam.Add("F1609")
                    Principal.FObjectoValor.Add("")
                    Principal.FObjecto = LoadString("F1609")
                Else
                    Principal.FObjectoParam.Add("F0619")
                    Principal.FObjectoValor.Add("")
                    Principal.FObjecto = LoadString("F0619")
                End If
            Else
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjectoParam.Add("F1609")
                    Principal.FObjectoValor.Add("")
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F1609")
                Else
                    Principal.FObjectoParam.Add("F0619")
                    Principal.FObjectoValor.Add("")
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0619")
                End If
            End If
        Else
            If Propriedades.MotorBD = "JET" Then
                CodPesqObj01 = "Objectos.FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CodPesqObj01 = "Objectos.FlgActivo = 1 "
            End If
            CodPesqObj = "{Objectos.FlgActivo} = True "
            If Principal.FObjecto = "" Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjectoParam.Add("F1610")
                    Principal.FObjectoValor.Add("")
                    Principal.FObjecto = LoadString("F1610")
                Else
                    Principal.FObjectoParam.Add("F0631")
                    Principal.FObjectoValor.Add("")
                    Principal.FObjecto = LoadString("F0631")
                End If
            Else
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjectoParam.Add("F1610")
                    Principal.FObjectoValor.Add("")
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F1610")
                Else
                    Principal.FObjectoParam.Add("F0631")
                    Principal.FObjectoValor.Add("")
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0631")
                End If
            End If
        End If
        ' Appends the clause chosen above to both conditions. Because this append sits outside the
        ' If, whichever state was picked is always added.
        Condição = Condição & "AND " & CodPesqObj01
        Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND " & CodPesqObj

        ' The flag on FlgContto uses key F1611 or F0632, chosen by product, with the usual
        ' per-engine literal.
        If CBContrato.Checked Then
            If Propriedades.MotorBD = "JET" Then
                CodPesqObj01 = "Objectos.FlgContto = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CodPesqObj01 = "Objectos.FlgContto = 1 "
            End If
            Condição = Condição & "AND " & CodPesqObj01
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.FlgContto} = True "
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Principal.FObjectoParam.Add("F1611")
                Principal.FObjectoValor.Add("")
            Else
                Principal.FObjectoParam.Add("F0632")
                Principal.FObjectoValor.Add("")
            End If
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjecto = LoadString("F1611")
                Else
                    Principal.FObjecto = LoadString("F0632")
                End If
            Else
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F1611")
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0632")
                End If
            End If
        End If

        ' The flag on FlgGartia uses key F1612 or F0633, chosen by product, with the usual
        ' per-engine literal.
        If CBGarantia.Checked Then
            If Propriedades.MotorBD = "JET" Then
                CodPesqObj01 = "Objectos.FlgGartia = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CodPesqObj01 = "Objectos.FlgGartia = 1 "
            End If
            Condição = Condição & "AND " & CodPesqObj01
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.FlgGartia} = True "
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Principal.FObjectoParam.Add("F1612")
                Principal.FObjectoValor.Add("")
            Else
                Principal.FObjectoParam.Add("F0633")
                Principal.FObjectoValor.Add("")
            End If
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjecto = LoadString("F1612")
                Else
                    Principal.FObjecto = LoadString("F0633")
                End If
            Else
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F1612")
                Else
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0633")
                End If
            End If
        End If

        ' Keeps only rows with no CodPaiObj value, whether it is stored as NULL or as an empty
        ' string. Both tests are needed to cover both forms.
        If CBSoPais.Checked Then
            Condição = Condição & "AND (CodPaiObj IS NULL OR CodPaiObj = '') "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND (IsNull({Objectos.CodPaiObj}) OR {Objectos.CodPaiObj} = '') "
            Principal.FObjectoParam.Add("F3651")
            Principal.FObjectoValor.Add("")
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = LoadString("F3651")
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F3651")
            End If
        End If
        ' Excludes any object whose CodObjeto appears in Fichas. The inner WHERE drops NULL codes
        ' because, in SQL, NOT IN against a list containing NULL matches no rows. Only Condição
        ' gets this clause here; the print condition gets its counterpart at the end, once
        ' Condição is complete.
        If CBSemPlanos.Checked Then
            Condição = Condição & "AND CodObjeto NOT IN (SELECT CodObjeto FROM Fichas WHERE NOT CodObjeto IS NULL) "
            Principal.FObjectoParam.Add("F4060")
            Principal.FObjectoValor.Add("")
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = LoadString("F4060")
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F4060")
            End If
        End If
        ' Index 0 or -1 means no choice; otherwise the compared value is SelectedIndex - 1. Index
        ' 1 gives CodCriade = 0 and index 2 gives 1. Index 3 gives CodCriade IS NULL OR = 2, so
        ' unset rows are grouped with that value. Any higher index uses plain equality. The number
        ' is written unquoted.
        If CBCriticidade.SelectedIndex <> -1 And CBCriticidade.SelectedIndex <> 0 Then
            If CBCriticidade.SelectedIndex = 3 Then
                Condição = Condição & "AND (Objectos.CodCriade IS NULL OR Objectos.CodCriade = " & CBCriticidade.SelectedIndex - 1 & ") "
                Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND (IsNull({Objectos.CodCriade}) OR {Objectos.CodCriade} = " & CBCriticidade.SelectedIndex - 1 & ") "
            Else
                Condição = Condição & "AND Objectos.CodCriade = " & CBCriticidade.SelectedIndex - 1 & " "
                Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CodCriade} = " & CBCriticidade.SelectedIndex - 1 & " "
            End If
            ' The value list gets an empty string here, but the summary line shows the combo text,
            ' so the chosen level appears only in FObjecto.
            Principal.FObjectoParam.Add("F3017")
            Principal.FObjectoValor.Add("")
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = LoadString("F3017") & " " & CBCriticidade.Text
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F3017") & " " & CBCriticidade.Text
            End If
        End If
        ' Unlike the previous combo, the raw SelectedIndex is used and written inside quotes, so
        ' index 2 gives CodQualde = '2'. Index 0 or -1 adds nothing, and the summary shows the
        ' combo text.
        If EstadoCalibracao.SelectedIndex <> -1 And EstadoCalibracao.SelectedIndex <> 0 Then
            Condição = Condição & "AND Objectos.CodQualde = '" & EstadoCalibracao.SelectedIndex & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CodQualde} = '" & EstadoCalibracao.SelectedIndex & "' "
            Principal.FObjectoParam.Add("F0634")
            Principal.FObjectoValor.Add("")
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                Principal.FObjecto = LoadString("F0634") & " " & EstadoCalibracao.Text
            Else
                Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0634") & " " & EstadoCalibracao.Text
            End If
        End If

        ' Each of the 40 boxes CarNN filters column CarObjNN_ with LIKE, using the same SQL/print
        ' pattern pair as the code filters. If the matching LBCarNN label has text, the key is
        ' that label, vbNewLine and F0635. Otherwise the key is F0636, the number padded with
        ' spaces, and F0635, separated by vbNewLine.
        If Car01.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car01.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car01.Text)
            Condição = Condição & "AND Objectos.CarObj01_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj01_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                ' The summary line follows the key. For label "L" and input "x" it reads "L <F0635
                ' text> x". With no label it reads "<F0636 text> 01 <F0635 text> x".
                If LBCar01.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar01.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car01.Text)
                    Principal.FObjecto = LBCar01.Text & " " & LoadString("F0635") & " " & Car01.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 01 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car01.Text)
                    Principal.FObjecto = LoadString("F0636") & " 01 " & LoadString("F0635") & " " & Car01.Text
                End If
            Else
                If LBCar01.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar01.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car01.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar01.Text & " " & LoadString("F0635") & " " & Car01.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 01 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car01.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 01 " & LoadString("F0635") & " " & Car01.Text
                End If
            End If
        End If
        ' Car02 filters CarObj02_. Without a label, its key becomes "F0636", vbNewLine, " 02 ",
        ' vbNewLine, "F0635", and the value is the typed text.
        If Car02.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car02.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car02.Text)
            Condição = Condição & "AND Objectos.CarObj02_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj02_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar02.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar02.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car02.Text)
                    Principal.FObjecto = LBCar02.Text & " " & LoadString("F0635") & " " & Car02.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 02 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car02.Text)
                    Principal.FObjecto = LoadString("F0636") & " 02 " & LoadString("F0635") & " " & Car02.Text
                End If
            Else
                If LBCar02.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar02.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car02.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar02.Text & " " & LoadString("F0635") & " " & Car02.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 02 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car02.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 02 " & LoadString("F0635") & " " & Car02.Text
                End If
            End If
        End If
        ' Car03 filters CarObj03_. A non-empty LBCar03 label replaces the numbered caption in both
        ' the key and the summary line.
        If Car03.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car03.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car03.Text)
            Condição = Condição & "AND Objectos.CarObj03_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj03_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar03.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar03.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car03.Text)
                    Principal.FObjecto = LBCar03.Text & " " & LoadString("F0635") & " " & Car03.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 03 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car03.Text)
                    Principal.FObjecto = LoadString("F0636") & " 03 " & LoadString("F0635") & " " & Car03.Text
                End If
            Else
                If LBCar03.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar03.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car03.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar03.Text & " " & LoadString("F0635") & " " & Car03.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 03 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car03.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 03 " & LoadString("F0635") & " " & Car03.Text
                End If
            End If
        End If
        ' Car04 filters CarObj04_. The SQL side uses the ValidarTextoPesquisa pattern and the
        ' print side the ValidarTextoImpressão pattern, both through FixString.
        If Car04.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car04.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car04.Text)
            Condição = Condição & "AND Objectos.CarObj04_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj04_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar04.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar04.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car04.Text)
                    Principal.FObjecto = LBCar04.Text & " " & LoadString("F0635") & " " & Car04.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 04 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car04.Text)
                    Principal.FObjecto = LoadString("F0636") & " 04 " & LoadString("F0635") & " " & Car04.Text
                End If
            Else
                If LBCar04.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar04.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car04.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar04.Text & " " & LoadString("F0635") & " " & Car04.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 04 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car04.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 04 " & LoadString("F0635") & " " & Car04.Text
                End If
            End If
        End If
        ' Car05 filters CarObj05_. FObjecto is already non-empty by now, so this line is added
        ' after a vbNewLine.
        If Car05.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car05.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car05.Text)
            Condição = Condição & "AND Objectos.CarObj05_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj05_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar05.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar05.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car05.Text)
                    Principal.FObjecto = LBCar05.Text & " " & LoadString("F0635") & " " & Car05.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 05 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car05.Text)
                    Principal.FObjecto = LoadString("F0636") & " 05 " & LoadString("F0635") & " " & Car05.Text
                End If
            Else
                If LBCar05.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar05.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car05.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar05.Text & " " & LoadString("F0635") & " " & Car05.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 05 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car05.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 05 " & LoadString("F0635") & " " & Car05.Text
                End If
            End If
        End If
        ' Car06 filters CarObj06_. The key and value are added together, keeping the two lists
        ' index-aligned.
        If Car06.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car06.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car06.Text)
            Condição = Condição & "AND Objectos.CarObj06_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj06_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar06.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar06.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car06.Text)
                    Principal.FObjecto = LBCar06.Text & " " & LoadString("F0635") & " " & Car06.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 06 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car06.Text)
                    Principal.FObjecto = LoadString("F0636") & " 06 " & LoadString("F0635") & " " & Car06.Text
                End If
            Else
                If LBCar06.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar06.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car06.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar06.Text & " " & LoadString("F0635") & " " & Car06.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 06 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car06.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 06 " & LoadString("F0635") & " " & Car06.Text
                End If
            End If
        End If
        ' Car07 filters CarObj07_. Without a label, the summary reads "<F0636 text> 07 <F0635
        ' text>" followed by the typed text.
        If Car07.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car07.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car07.Text)
            Condição = Condição & "AND Objectos.CarObj07_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj07_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar07.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar07.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car07.Text)
                    Principal.FObjecto = LBCar07.Text & " " & LoadString("F0635") & " " & Car07.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 07 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car07.Text)
                    Principal.FObjecto = LoadString("F0636") & " 07 " & LoadString("F0635") & " " & Car07.Text
                End If
            Else
                If LBCar07.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar07.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car07.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar07.Text & " " & LoadString("F0635") & " " & Car07.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 07 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car07.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 07 " & LoadString("F0635") & " " & Car07.Text
                End If
            End If
        End If
        ' Car08 filters CarObj08_. Its number is written into the fallback key as " 08 ", the
        ' padding matching the other characteristic blocks.
        If Car08.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car08.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car08.Text)
            Condição = Condição & "AND Objectos.CarObj08_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj08_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar08.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar08.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car08.Text)
                    Principal.FObjecto = LBCar08.Text & " " & LoadString("F0635") & " " & Car08.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 08 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car08.Text)
                    Principal.FObjecto = LoadString("F0636") & " 08 " & LoadString("F0635") & " " & Car08.Text
                End If
            Else
                If LBCar08.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar08.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car08.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar08.Text & " " & LoadString("F0635") & " " & Car08.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 08 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car08.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 08 " & LoadString("F0635") & " " & Car08.Text
                End If
            End If
        End If
        ' Car09 filters CarObj09_. As with every LIKE filter, the typed text is stored unchanged
        ' in FObjectoValor, not the processed pattern.
        If Car09.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car09.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car09.Text)
            Condição = Condição & "AND Objectos.CarObj09_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj09_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar09.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar09.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car09.Text)
                    Principal.FObjecto = LBCar09.Text & " " & LoadString("F0635") & " " & Car09.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 09 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car09.Text)
                    Principal.FObjecto = LoadString("F0636") & " 09 " & LoadString("F0635") & " " & Car09.Text
                End If
            Else
                If LBCar09.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar09.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car09.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar09.Text & " " & LoadString("F0635") & " " & Car09.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 09 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car09.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 09 " & LoadString("F0635") & " " & Car09.Text
                End If
            End If
        End If
        ' Car10 filters CarObj10_. With label "L", its key is "L", vbNewLine, "F0635", and the
        ' value is the typed text.
        If Car10.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car10.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car10.Text)
            Condição = Condição & "AND Objectos.CarObj10_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj10_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar10.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar10.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car10.Text)
                    Principal.FObjecto = LBCar10.Text & " " & LoadString("F0635") & " " & Car10.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 10 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car10.Text)
                    Principal.FObjecto = LoadString("F0636") & " 10 " & LoadString("F0635") & " " & Car10.Text
                End If
            Else
                If LBCar10.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar10.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car10.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar10.Text & " " & LoadString("F0635") & " " & Car10.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 10 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car10.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 10 " & LoadString("F0635") & " " & Car10.Text
                End If
            End If
        End If
        ' Car11 filters CarObj11_. The clause is appended with "AND " like every other filter, so
        ' all characteristic filters must match together.
        If Car11.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car11.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car11.Text)
            Condição = Condição & "AND Objectos.CarObj11_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj11_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar11.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar11.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car11.Text)
                    Principal.FObjecto = LBCar11.Text & " " & LoadString("F0635") & " " & Car11.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 11 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car11.Text)
                    Principal.FObjecto = LoadString("F0636") & " 11 " & LoadString("F0635") & " " & Car11.Text
                End If
            Else
                If LBCar11.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar11.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car11.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar11.Text & " " & LoadString("F0635") & " " & Car11.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 11 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car11.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 11 " & LoadString("F0635") & " " & Car11.Text
                End If
            End If
        End If
        ' Car12 filters CarObj12_. CodPesqObj and CodPesqObj01 are overwritten for this box, since
        ' the previous box's clause has already been appended.
        If Car12.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car12.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car12.Text)
            Condição = Condição & "AND Objectos.CarObj12_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj12_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar12.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar12.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car12.Text)
                    Principal.FObjecto = LBCar12.Text & " " & LoadString("F0635") & " " & Car12.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 12 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car12.Text)
                    Principal.FObjecto = LoadString("F0636") & " 12 " & LoadString("F0635") & " " & Car12.Text
                End If
            Else
                If LBCar12.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar12.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car12.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar12.Text & " " & LoadString("F0635") & " " & Car12.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 12 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car12.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 12 " & LoadString("F0635") & " " & Car12.Text
                End If
            End If
        End If
        ' Car13 filters CarObj13_. The summary uses LBCar13's text as the caption when it has any,
        ' otherwise the numbered F0636 caption.
        If Car13.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car13.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car13.Text)
            Condição = Condição & "AND Objectos.CarObj13_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj13_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar13.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar13.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car13.Text)
                    Principal.FObjecto = LBCar13.Text & " " & LoadString("F0635") & " " & Car13.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 13 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car13.Text)
                    Principal.FObjecto = LoadString("F0636") & " 13 " & LoadString("F0635") & " " & Car13.Text
                End If
            Else
                If LBCar13.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar13.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car13.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar13.Text & " " & LoadString("F0635") & " " & Car13.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 13 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car13.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 13 " & LoadString("F0635") & " " & Car13.Text
                End If
            End If
        End If
        ' Car14 filters CarObj14_. The fallback key and the summary both carry " 14 " between the
        ' two resource labels.
        If Car14.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car14.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car14.Text)
            Condição = Condição & "AND Objectos.CarObj14_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj14_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar14.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar14.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car14.Text)
                    Principal.FObjecto = LBCar14.Text & " " & LoadString("F0635") & " " & Car14.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 14 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car14.Text)
                    Principal.FObjecto = LoadString("F0636") & " 14 " & LoadString("F0635") & " " & Car14.Text
                End If
            Else
                If LBCar14.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar14.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car14.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar14.Text & " " & LoadString("F0635") & " " & Car14.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 14 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car14.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 14 " & LoadString("F0635") & " " & Car14.Text
                End If
            End If
        End If
        ' Car15 filters CarObj15_. An empty Car15 adds nothing at all, neither clauses nor list
        ' entries.
        If Car15.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car15.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car15.Text)
            Condição = Condição & "AND Objectos.CarObj15_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj15_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar15.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar15.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car15.Text)
                    Principal.FObjecto = LBCar15.Text & " " & LoadString("F0635") & " " & Car15.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 15 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car15.Text)
                    Principal.FObjecto = LoadString("F0636") & " 15 " & LoadString("F0635") & " " & Car15.Text
                End If
            Else
                If LBCar15.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar15.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car15.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar15.Text & " " & LoadString("F0635") & " " & Car15.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 15 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car15.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 15 " & LoadString("F0635") & " " & Car15.Text
                End If
            End If
        End If
        ' Car16 filters CarObj16_. Only FObjecto depends on whether earlier lines exist; the key
        ' is built the same way in both branches.
        If Car16.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car16.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car16.Text)
            Condição = Condição & "AND Objectos.CarObj16_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj16_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar16.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar16.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car16.Text)
                    Principal.FObjecto = LBCar16.Text & " " & LoadString("F0635") & " " & Car16.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 16 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car16.Text)
                    Principal.FObjecto = LoadString("F0636") & " 16 " & LoadString("F0635") & " " & Car16.Text
                End If
            Else
                If LBCar16.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar16.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car16.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar16.Text & " " & LoadString("F0635") & " " & Car16.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 16 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car16.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 16 " & LoadString("F0635") & " " & Car16.Text
                End If
            End If
        End If
        ' Car17 filters CarObj17_. The print clause uses the {Objectos.CarObj17_} formula form
        ' with its own pattern.
        If Car17.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car17.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car17.Text)
            Condição = Condição & "AND Objectos.CarObj17_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj17_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar17.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar17.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car17.Text)
                    Principal.FObjecto = LBCar17.Text & " " & LoadString("F0635") & " " & Car17.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 17 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car17.Text)
                    Principal.FObjecto = LoadString("F0636") & " 17 " & LoadString("F0635") & " " & Car17.Text
                End If
            Else
                If LBCar17.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar17.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car17.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar17.Text & " " & LoadString("F0635") & " " & Car17.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 17 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car17.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 17 " & LoadString("F0635") & " " & Car17.Text
                End If
            End If
        End If
        ' Car18 filters CarObj18_. Without a label, the key is "F0636", vbNewLine, " 18 ",
        ' vbNewLine, "F0635".
        If Car18.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car18.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car18.Text)
            Condição = Condição & "AND Objectos.CarObj18_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj18_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar18.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar18.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car18.Text)
                    Principal.FObjecto = LBCar18.Text & " " & LoadString("F0635") & " " & Car18.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 18 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car18.Text)
                    Principal.FObjecto = LoadString("F0636") & " 18 " & LoadString("F0635") & " " & Car18.Text
                End If
            Else
                If LBCar18.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar18.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car18.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar18.Text & " " & LoadString("F0635") & " " & Car18.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 18 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car18.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 18 " & LoadString("F0635") & " " & Car18.Text
                End If
            End If
        End If
        ' Car19 filters CarObj19_. LBCar19's text is used as it stands in the key, not as a
        ' resource key passed through LoadString.
        If Car19.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car19.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car19.Text)
            Condição = Condição & "AND Objectos.CarObj19_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj19_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar19.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar19.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car19.Text)
                    Principal.FObjecto = LBCar19.Text & " " & LoadString("F0635") & " " & Car19.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 19 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car19.Text)
                    Principal.FObjecto = LoadString("F0636") & " 19 " & LoadString("F0635") & " " & Car19.Text
                End If
            Else
                If LBCar19.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar19.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car19.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar19.Text & " " & LoadString("F0635") & " " & Car19.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 19 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car19.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 19 " & LoadString("F0635") & " " & Car19.Text
                End If
            End If
        End If
        ' Car20 filters CarObj20_. It adds one AND LIKE clause to each condition and one entry to
        ' each list.
        If Car20.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car20.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car20.Text)
            Condição = Condição & "AND Objectos.CarObj20_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj20_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar20.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar20.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car20.Text)
                    Principal.FObjecto = LBCar20.Text & " " & LoadString("F0635") & " " & Car20.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 20 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car20.Text)
                    Principal.FObjecto = LoadString("F0636") & " 20 " & LoadString("F0635") & " " & Car20.Text
                End If
            Else
                If LBCar20.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar20.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car20.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar20.Text & " " & LoadString("F0635") & " " & Car20.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 20 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car20.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 20 " & LoadString("F0635") & " " & Car20.Text
                End If
            End If
        End If
        ' Car21 filters CarObj21_. Its caption falls back to the numbered form with " 21 " when
        ' LBCar21 is empty.
        If Car21.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car21.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car21.Text)
            Condição = Condição & "AND Objectos.CarObj21_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj21_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar21.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar21.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car21.Text)
                    Principal.FObjecto = LBCar21.Text & " " & LoadString("F0635") & " " & Car21.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 21 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car21.Text)
                    Principal.FObjecto = LoadString("F0636") & " 21 " & LoadString("F0635") & " " & Car21.Text
                End If
            Else
                If LBCar21.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar21.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car21.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar21.Text & " " & LoadString("F0635") & " " & Car21.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 21 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car21.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 21 " & LoadString("F0635") & " " & Car21.Text
                End If
            End If
        End If
        ' Car22 filters CarObj22_. The summary line is the caption, the F0635 text and the typed
        ' value, joined by spaces.
        If Car22.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car22.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car22.Text)
            Condição = Condição & "AND Objectos.CarObj22_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj22_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar22.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar22.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car22.Text)
                    Principal.FObjecto = LBCar22.Text & " " & LoadString("F0635") & " " & Car22.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 22 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car22.Text)
                    Principal.FObjecto = LoadString("F0636") & " 22 " & LoadString("F0635") & " " & Car22.Text
                End If
            Else
                If LBCar22.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar22.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car22.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar22.Text & " " & LoadString("F0635") & " " & Car22.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 22 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car22.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 22 " & LoadString("F0635") & " " & Car22.Text
                End If
            End If
        End If
        ' Car23 filters CarObj23_. The pattern pair is rebuilt from Car23's text before use.
        If Car23.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car23.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car23.Text)
            Condição = Condição & "AND Objectos.CarObj23_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj23_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar23.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar23.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car23.Text)
                    Principal.FObjecto = LBCar23.Text & " " & LoadString("F0635") & " " & Car23.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 23 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car23.Text)
                    Principal.FObjecto = LoadString("F0636") & " 23 " & LoadString("F0635") & " " & Car23.Text
                End If
            Else
                If LBCar23.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar23.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car23.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar23.Text & " " & LoadString("F0635") & " " & Car23.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 23 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car23.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 23 " & LoadString("F0635") & " " & Car23.Text
                End If
            End If
        End If
        ' Car24 filters CarObj24_. The fallback key carries " 24 " between the two resource keys.
        If Car24.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car24.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car24.Text)
            Condição = Condição & "AND Objectos.CarObj24_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj24_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar24.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar24.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car24.Text)
                    Principal.FObjecto = LBCar24.Text & " " & LoadString("F0635") & " " & Car24.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 24 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car24.Text)
                    Principal.FObjecto = LoadString("F0636") & " 24 " & LoadString("F0635") & " " & Car24.Text
                End If
            Else
                If LBCar24.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar24.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car24.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar24.Text & " " & LoadString("F0635") & " " & Car24.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 24 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car24.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 24 " & LoadString("F0635") & " " & Car24.Text
                End If
            End If
        End If
        ' Car25 filters CarObj25_. A label in LBCar25 takes precedence over the numbered caption.
        If Car25.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car25.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car25.Text)
            Condição = Condição & "AND Objectos.CarObj25_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj25_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar25.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar25.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car25.Text)
                    Principal.FObjecto = LBCar25.Text & " " & LoadString("F0635") & " " & Car25.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 25 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car25.Text)
                    Principal.FObjecto = LoadString("F0636") & " 25 " & LoadString("F0635") & " " & Car25.Text
                End If
            Else
                If LBCar25.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar25.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car25.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar25.Text & " " & LoadString("F0635") & " " & Car25.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 25 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car25.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 25 " & LoadString("F0635") & " " & Car25.Text
                End If
            End If
        End If
        ' Car26 filters CarObj26_. Its value entry is Car26's raw text, paired with whichever key
        ' was built.
        If Car26.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car26.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car26.Text)
            Condição = Condição & "AND Objectos.CarObj26_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj26_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar26.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar26.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car26.Text)
                    Principal.FObjecto = LBCar26.Text & " " & LoadString("F0635") & " " & Car26.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 26 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car26.Text)
                    Principal.FObjecto = LoadString("F0636") & " 26 " & LoadString("F0635") & " " & Car26.Text
                End If
            Else
                If LBCar26.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar26.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car26.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar26.Text & " " & LoadString("F0635") & " " & Car26.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 26 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car26.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 26 " & LoadString("F0635") & " " & Car26.Text
                End If
            End If
        End If
        ' Car27 filters CarObj27_. The SQL and print clauses are added even when only the summary
        ' caption differs.
        If Car27.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car27.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car27.Text)
            Condição = Condição & "AND Objectos.CarObj27_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj27_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar27.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar27.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car27.Text)
                    Principal.FObjecto = LBCar27.Text & " " & LoadString("F0635") & " " & Car27.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 27 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car27.Text)
                    Principal.FObjecto = LoadString("F0636") & " 27 " & LoadString("F0635") & " " & Car27.Text
                End If
            Else
                If LBCar27.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar27.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car27.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar27.Text & " " & LoadString("F0635") & " " & Car27.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 27 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car27.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 27 " & LoadString("F0635") & " " & Car27.Text
                End If
            End If
        End If
        ' Car28 filters CarObj28_. The fallback summary reads "<F0636 text> 28 <F0635 text>" and
        ' the value.
        If Car28.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car28.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car28.Text)
            Condição = Condição & "AND Objectos.CarObj28_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj28_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar28.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar28.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car28.Text)
                    Principal.FObjecto = LBCar28.Text & " " & LoadString("F0635") & " " & Car28.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 28 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car28.Text)
                    Principal.FObjecto = LoadString("F0636") & " 28 " & LoadString("F0635") & " " & Car28.Text
                End If
            Else
                If LBCar28.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar28.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car28.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar28.Text & " " & LoadString("F0635") & " " & Car28.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 28 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car28.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 28 " & LoadString("F0635") & " " & Car28.Text
                End If
            End If
        End If
        ' Car29 filters CarObj29_. It follows the same LIKE pattern pair and key rules as the
        ' boxes before it.
        If Car29.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car29.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car29.Text)
            Condição = Condição & "AND Objectos.CarObj29_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj29_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar29.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar29.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car29.Text)
                    Principal.FObjecto = LBCar29.Text & " " & LoadString("F0635") & " " & Car29.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 29 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car29.Text)
                    Principal.FObjecto = LoadString("F0636") & " 29 " & LoadString("F0635") & " " & Car29.Text
                End If
            Else
                If LBCar29.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar29.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car29.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar29.Text & " " & LoadString("F0635") & " " & Car29.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 29 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car29.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 29 " & LoadString("F0635") & " " & Car29.Text
                End If
            End If
        End If
        ' Car30 filters CarObj30_. With label "L" and input "x", the summary line is "L <F0635
        ' text> x".
        If Car30.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car30.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car30.Text)
            Condição = Condição & "AND Objectos.CarObj30_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj30_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar30.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar30.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car30.Text)
                    Principal.FObjecto = LBCar30.Text & " " & LoadString("F0635") & " " & Car30.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 30 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car30.Text)
                    Principal.FObjecto = LoadString("F0636") & " 30 " & LoadString("F0635") & " " & Car30.Text
                End If
            Else
                If LBCar30.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar30.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car30.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar30.Text & " " & LoadString("F0635") & " " & Car30.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 30 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car30.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 30 " & LoadString("F0635") & " " & Car30.Text
                End If
            End If
        End If
        ' Car31 filters CarObj31_. Without a label, the key is "F0636", vbNewLine, " 31 ",
        ' vbNewLine, "F0635".
        If Car31.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car31.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car31.Text)
            Condição = Condição & "AND Objectos.CarObj31_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj31_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar31.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar31.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car31.Text)
                    Principal.FObjecto = LBCar31.Text & " " & LoadString("F0635") & " " & Car31.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 31 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car31.Text)
                    Principal.FObjecto = LoadString("F0636") & " 31 " & LoadString("F0635") & " " & Car31.Text
                End If
            Else
                If LBCar31.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar31.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car31.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar31.Text & " " & LoadString("F0635") & " " & Car31.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 31 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car31.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 31 " & LoadString("F0635") & " " & Car31.Text
                End If
            End If
        End If
        ' Car32 filters CarObj32_. The key and the summary line are built from the same caption
        ' choice.
        If Car32.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car32.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car32.Text)
            Condição = Condição & "AND Objectos.CarObj32_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj32_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar32.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar32.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car32.Text)
                    Principal.FObjecto = LBCar32.Text & " " & LoadString("F0635") & " " & Car32.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 32 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car32.Text)
                    Principal.FObjecto = LoadString("F0636") & " 32 " & LoadString("F0635") & " " & Car32.Text
                End If
            Else
                If LBCar32.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar32.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car32.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar32.Text & " " & LoadString("F0635") & " " & Car32.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 32 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car32.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 32 " & LoadString("F0635") & " " & Car32.Text
                End If
            End If
        End If
        ' Car33 filters CarObj33_. An empty box leaves both conditions and lists untouched.
        If Car33.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car33.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car33.Text)
            Condição = Condição & "AND Objectos.CarObj33_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj33_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar33.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar33.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car33.Text)
                    Principal.FObjecto = LBCar33.Text & " " & LoadString("F0635") & " " & Car33.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 33 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car33.Text)
                    Principal.FObjecto = LoadString("F0636") & " 33 " & LoadString("F0635") & " " & Car33.Text
                End If
            Else
                If LBCar33.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar33.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car33.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar33.Text & " " & LoadString("F0635") & " " & Car33.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 33 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car33.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 33 " & LoadString("F0635") & " " & Car33.Text
                End If
            End If
        End If
        ' Car34 filters CarObj34_. The two pattern variables are overwritten again before the
        ' clause is built.
        If Car34.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car34.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car34.Text)
            Condição = Condição & "AND Objectos.CarObj34_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj34_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar34.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar34.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car34.Text)
                    Principal.FObjecto = LBCar34.Text & " " & LoadString("F0635") & " " & Car34.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 34 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car34.Text)
                    Principal.FObjecto = LoadString("F0636") & " 34 " & LoadString("F0635") & " " & Car34.Text
                End If
            Else
                If LBCar34.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar34.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car34.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar34.Text & " " & LoadString("F0635") & " " & Car34.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 34 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car34.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 34 " & LoadString("F0635") & " " & Car34.Text
                End If
            End If
        End If
        ' Car35 filters CarObj35_. The numbered fallback uses " 35 " in both the key and FObjecto.
        If Car35.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car35.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car35.Text)
            Condição = Condição & "AND Objectos.CarObj35_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj35_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar35.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar35.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car35.Text)
                    Principal.FObjecto = LBCar35.Text & " " & LoadString("F0635") & " " & Car35.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 35 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car35.Text)
                    Principal.FObjecto = LoadString("F0636") & " 35 " & LoadString("F0635") & " " & Car35.Text
                End If
            Else
                If LBCar35.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar35.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car35.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar35.Text & " " & LoadString("F0635") & " " & Car35.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 35 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car35.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 35 " & LoadString("F0635") & " " & Car35.Text
                End If
            End If
        End If
        ' Car36 filters CarObj36_. LBCar36's text, when present, replaces the F0636 label and
        ' number.
        If Car36.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car36.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car36.Text)
            Condição = Condição & "AND Objectos.CarObj36_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj36_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar36.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar36.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car36.Text)
                    Principal.FObjecto = LBCar36.Text & " " & LoadString("F0635") & " " & Car36.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 36 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car36.Text)
                    Principal.FObjecto = LoadString("F0636") & " 36 " & LoadString("F0635") & " " & Car36.Text
                End If
            Else
                If LBCar36.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar36.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car36.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar36.Text & " " & LoadString("F0635") & " " & Car36.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 36 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car36.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 36 " & LoadString("F0635") & " " & Car36.Text
                End If
            End If
        End If
        ' Car37 filters CarObj37_. The typed text goes unchanged into FObjectoValor and the
        ' summary.
        If Car37.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car37.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car37.Text)
            Condição = Condição & "AND Objectos.CarObj37_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj37_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar37.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar37.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car37.Text)
                    Principal.FObjecto = LBCar37.Text & " " & LoadString("F0635") & " " & Car37.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 37 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car37.Text)
                    Principal.FObjecto = LoadString("F0636") & " 37 " & LoadString("F0635") & " " & Car37.Text
                End If
            Else
                If LBCar37.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar37.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car37.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar37.Text & " " & LoadString("F0635") & " " & Car37.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 37 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car37.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 37 " & LoadString("F0635") & " " & Car37.Text
                End If
            End If
        End If
        ' Car38 filters CarObj38_. It adds one LIKE clause to each condition.
        If Car38.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car38.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car38.Text)
            Condição = Condição & "AND Objectos.CarObj38_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj38_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar38.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar38.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car38.Text)
                    Principal.FObjecto = LBCar38.Text & " " & LoadString("F0635") & " " & Car38.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 38 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car38.Text)
                    Principal.FObjecto = LoadString("F0636") & " 38 " & LoadString("F0635") & " " & Car38.Text
                End If
            Else
                If LBCar38.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar38.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car38.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar38.Text & " " & LoadString("F0635") & " " & Car38.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 38 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car38.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 38 " & LoadString("F0635") & " " & Car38.Text
                End If
            End If
        End If
        ' Car39 filters CarObj39_. The caption comes from LBCar39 or from the numbered form with "
        ' 39 ".
        If Car39.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car39.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car39.Text)
            Condição = Condição & "AND Objectos.CarObj39_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj39_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar39.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar39.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car39.Text)
                    Principal.FObjecto = LBCar39.Text & " " & LoadString("F0635") & " " & Car39.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 39 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car39.Text)
                    Principal.FObjecto = LoadString("F0636") & " 39 " & LoadString("F0635") & " " & Car39.Text
                End If
            Else
                If LBCar39.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar39.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car39.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar39.Text & " " & LoadString("F0635") & " " & Car39.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 39 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car39.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 39 " & LoadString("F0635") & " " & Car39.Text
                End If
            End If
        End If
        ' Car40, the last characteristic box, filters CarObj40_ under the same rules. After it,
        ' Condição contains every clause except the print counterpart still pending below.
        If Car40.Text <> "" Then
            CodPesqObj = ValidarTextoImpressão(Car40.Text)
            CodPesqObj01 = ValidarTextoPesquisa(Car40.Text)
            Condição = Condição & "AND Objectos.CarObj40_ LIKE '" & FixString(CodPesqObj01) & "' "
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & "AND {Objectos.CarObj40_} LIKE '" & FixString(CodPesqObj) & "' "
            If String.IsNullOrEmpty(Principal.FObjecto) Then
                If LBCar40.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar40.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car40.Text)
                    Principal.FObjecto = LBCar40.Text & " " & LoadString("F0635") & " " & Car40.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 40 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car40.Text)
                    Principal.FObjecto = LoadString("F0636") & " 40 " & LoadString("F0635") & " " & Car40.Text
                End If
            Else
                If LBCar40.Text <> "" Then
                    Principal.FObjectoParam.Add(LBCar40.Text & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car40.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LBCar40.Text & " " & LoadString("F0635") & " " & Car40.Text
                Else
                    Principal.FObjectoParam.Add("F0636" & vbNewLine & " 40 " & vbNewLine & "F0635")
                    Principal.FObjectoValor.Add(Car40.Text)
                    Principal.FObjecto = Principal.FObjecto & vbNewLine & LoadString("F0636") & " 40 " & LoadString("F0635") & " " & Car40.Text
                End If
            End If
        End If

        ' This runs after every clause has been added, so ProcurarObjectosSemPlanos receives the
        ' finished SQL condition. Its return value is appended to the print condition, which did
        ' not get the NOT IN clause earlier.
        If CBSemPlanos.Checked Then
            Principal.CondiçãoImpObjecto = Principal.CondiçãoImpObjecto & ProcurarObjectosSemPlanos(Condição)
        End If

        If String.IsNullOrEmpty(Principal.FObjecto) Then
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Principal.FObjectoParam.Add("F1525")
                Principal.FObjectoValor.Add("")
                Principal.FObjecto = LoadString("F1525")
            Else
                Principal.FObjectoParam.Add("F0637")
                Principal.FObjectoValor.Add("")
                Principal.FObjecto = LoadString("F0637")
            End If
        End If


        ' Only the SQL condition is published here. The print condition and the summary lists were
        ' written straight into Principal while the filter was being built.
        Principal.CondiçãoObjecto = Condição
        ' When the form is shown with ShowDialog, setting DialogResult closes it and returns OK to
        ' the caller. The validation exits at the top never reach this line, so on bad dates the
        ' form stays open.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
