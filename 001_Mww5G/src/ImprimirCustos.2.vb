' Builds per-account cost totals into the shared Resultado list and assembles report
' selection-formula fragments for the cost printout. Both loaders run a query through
' Funções.BDSelect. For each usable row they find or create one ObjRubrica per key pair and add
' the row's amount to it. The filter functions return text that begins with "AND". This lets a
' caller append them to an existing formula, with FiltroDocCusto restricting by view mode and user
' scope and the two "Seleccionados" functions restricting to the rows picked in
' Principal.ListView.
Partial Public Class ImprimirCustos
    Inherits Form

    ''' <summary>
    ''' Groups rows by cost centre (CodCenCst) and account (CodConta_). Resultado is not cleared
    ''' here, so repeated calls keep adding onto existing entries.
    ''' </summary>
    Public Sub CarregarCentrosCustoRubrica(ByVal Command As String)
        Using QR As DataSet = Funções.BDSelect(Command)
            If QR.Tables.Count <> 0 Then
                Try
                    For Each Reader As DataRow In QR.Tables(0).Rows
                        ' Rows with a null or empty key are skipped, so their amounts never reach
                        ' any total.
                        If Not Reader.IsNull("CodCenCst") AndAlso Reader.Item("CodCenCst") <> "" AndAlso Not Reader.IsNull("CodConta_") AndAlso Reader.Item("CodConta_") <> "" Then

                            ' Keys are compared trimmed, so "A1 " and "A1" merge into one entry,
                            ' which keeps the untrimmed codes of the first row seen.
                            Dim Objeto As ObjRubrica = Resultado.FirstOrDefault(Function(f) Trim(f.CodCenCst) = Trim(Reader.Item("CodCenCst")) AndAlso Trim(f.CodRubrica) = Trim(Reader.Item("CodConta_")))
                            If Objeto Is Nothing Then

                                Objeto = New ObjRubrica With {.CodCenCst = Reader.Item("CodCenCst"), .CodRubrica = Reader.Item("CodConta_")}
                                Resultado.Add(Objeto)

                            End If

                            ' With MoedaLocal empty or equal to MoedaGlobal, Total is summed,
                            ' otherwise TotalLoc. A null amount counts as 0. For example, a row
                            ' with Total 100 and TotalLoc 95 adds 100 when MoedaLocal is "".
                            If MoedaLocal = "" OrElse MoedaLocal = MoedaGlobal Then
                                Objeto.Valor += CDbl(If(Reader.IsNull("Total"), 0, Reader.Item("Total")))
                            Else
                                Objeto.Valor += CDbl(If(Reader.IsNull("TotalLoc"), 0, Reader.Item("TotalLoc")))
                            End If

                        End If

                    Next
                Catch ex As Exception
                    ' An exception ends the loop early, and amounts added from earlier rows stay
                    ' in Resultado.
                    Dim Erro As New ObsaRen.Erro With {.Produto = Produto} : Erro.CodErro.Text = ex.Message : Erro.ShowDialog()
                End Try
            End If
            QR.Clear()
        End Using


    End Sub


    ''' <summary>
    ''' Same aggregation as above, but keyed by object code (CodObjeto) instead of cost centre, so
    ''' the entries it creates leave CodCenCst unset.
    ''' </summary>
    Public Sub CarregarObjectosRubrica(ByVal Command As String)
        Using QR As DataSet = Funções.BDSelect(Command)
            If QR.Tables.Count <> 0 Then
                Try
                    For Each Reader As DataRow In QR.Tables(0).Rows
                        If Not Reader.IsNull("CodObjeto") AndAlso Reader.Item("CodObjeto") <> "" AndAlso Not Reader.IsNull("CodConta_") AndAlso Reader.Item("CodConta_") <> "" Then

                            Dim Objeto As ObjRubrica = Resultado.FirstOrDefault(Function(f) Trim(f.CodObjeto) = Trim(Reader.Item("CodObjeto")) AndAlso Trim(f.CodRubrica) = Trim(Reader.Item("CodConta_")))
                            If Objeto Is Nothing Then

                                Objeto = New ObjRubrica With {.CodObjeto = Reader.Item("CodObjeto"), .CodRubrica = Reader.Item("CodConta_")}
                                Resultado.Add(Objeto)

                            End If

                            If MoedaLocal = "" OrElse MoedaLocal = MoedaGlobal Then
                                Objeto.Valor += CDbl(If(Reader.IsNull("Total"), 0, Reader.Item("Total")))
                            Else
                                Objeto.Valor += CDbl(If(Reader.IsNull("TotalLoc"), 0, Reader.Item("TotalLoc")))
                            End If

                        End If

                    Next
                Catch ex As Exception
                    Dim Erro As New ObsaRen.Erro With {.Produto = Produto} : Erro.CodErro.Text = ex.Message : Erro.ShowDialog()
                End Try
            End If
            QR.Clear()
        End Using


    End Sub

    ''' <summary>
    ''' The first half ANDs an opening group that requires an object on the cost line plus
    ''' restrictions on the object's entity and systems. The group is closed with an OR that lets
    ''' lines without an object through. The second half then restricts every line by its own Cadap
    ''' fields.
    ''' </summary>
    Private Function FiltroDocCusto() As String
        Dim Formula As String = String.Empty


        If ModoVisualizacao = "DMM" Then
            Formula = "AND (Not IsNull({Cadap.CodObjeto}) AND {Cadap.CodObjeto} <> '' AND {Objectos.ObjEime__} = True "
        ElseIf ModoVisualizacao = "Parque" Then
            Formula = "AND (Not IsNull({Cadap.CodObjeto}) AND {Cadap.CodObjeto} <> '' "
        ElseIf ModoVisualizacao = "Viatura" Then
            Formula = "AND (Not IsNull({Cadap.CodObjeto}) AND {Cadap.CodObjeto} <> '' AND {Objectos.ObjFrota_} = True "
        End If


        ' With a cost-centre login, both the centre itself and its descendants (a LIKE pattern
        ' built from the code plus ".") are accepted. A client login matches that client only.
        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
            Formula = Formula + "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(LoginEntidade.CodeText + ".").ToChildTreePrint & "') "
        ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
            Formula = Formula + "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
        ElseIf Utilizador.NroEntidades <> 0 Then
            If Utilizador.TipoEntidade = "I" Then
                Formula = Formula + "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
            ElseIf Utilizador.TipoEntidade = "E" Then
                Formula = Formula + "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
            ElseIf Utilizador.TipoEntidade = "A" Then
                Formula = Formula + "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            End If
        End If

        If Utilizador.NroSistemas <> 0 Then
            Formula = Formula + "AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
        End If

        ' Closes the object group, so a line with no object skips every object-side condition
        ' above.
        Formula = Formula + " OR IsNull({Cadap.CodObjeto}) OR {Cadap.CodObjeto} = '') "

        ' Repeats the entity checks against the cost line's own fields, using the second aliases
        ' of the link tables.
        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
            Formula = Formula + "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(LoginEntidade.CodeText + ".").ToChildTreePrint & "') "
        ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
            Formula = Formula + "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
        ElseIf Utilizador.NroEntidades <> 0 Then
            If Utilizador.TipoEntidade = "I" Then
                Formula = Formula + "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
            ElseIf Utilizador.TipoEntidade = "E" Then
                Formula = Formula + "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
            ElseIf Utilizador.TipoEntidade = "A" Then
                Formula = Formula + "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            End If
        End If

        If Utilizador.NroSistemas <> 0 Then
            ' Lines without a system always pass, and lines with one need the user linked to that
            ' system.
            Formula = Formula + "AND ((Not IsNull({Cadap.CodSistem}) AND {Cadap.CodSistem} <> '' AND {SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR IsNull({Cadap.CodSistem}) OR {Cadap.CodSistem} = '') "
        End If

        If Utilizador.NroNormaMateriais <> 0 Then
            ' Record types A and M need the user linked through ARQ03Func. H and O always pass,
            ' and any other type is excluded while this restriction applies.
            Formula = Formula + "AND ((({Cadap.CodTipReg} = 'A' OR {Cadap.CodTipReg} = 'M') AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR ({Cadap.CodTipReg} = 'H' OR {Cadap.CodTipReg} = 'O')) "
        End If

        FiltroDocCusto = Formula


    End Function

    ''' <summary>
    ''' ORs the quoted Tag of each selected item. With tags 12 and 15 the result is "AND
    ''' ({Gastos.CodGastos} = '12' OR {Gastos.CodGastos} = '15') ". The first term gets no "OR"
    ''' because the text still ends with "(".
    ''' </summary>
    Private Function FiltroDocCustoSeleccionados() As String
        Dim Formula As String = "AND ("

        For Each Seleccionado As System.Windows.Forms.ListViewItem In Principal.ListView.SelectedItems
            Formula = Formula + If(Formula.EndsWith("(") = True, "", "OR ") + "{Gastos.CodGastos} = '" & Seleccionado.Tag & "' "

        Next
        FiltroDocCustoSeleccionados = Formula.Trim + ") "

    End Function

    Private Function FiltroItensCustoSeleccionados() As String
        Dim Formula As String = "AND ("

        For Each Seleccionado As System.Windows.Forms.ListViewItem In Principal.ListView.SelectedItems
            ' Drops the first character of the Tag and compares the rest unquoted as a number. For
            ' example, a tag "X57" gives "{Cadap.UltAptReg} = 57".
            Formula = Formula + If(Formula.EndsWith("(") = True, "", "OR ") + "{Cadap.UltAptReg} = " & Seleccionado.Tag.ToString.Substring(1) + " "

        Next
        FiltroItensCustoSeleccionados = Formula.Trim + ") "

    End Function


End Class
