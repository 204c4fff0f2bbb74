' Resolves lookup codes kept in control Tag properties into display text, and walks the parent
' chains of cost headings and systems to find the ancestor at a given depth. It also builds the
' SQL subquery that limits objects by view mode, database engine and the user's entity and system
' permissions, and fills the "RelCadap" Crystal report for costs grouped by cause or by cost
' centre. The single-record loaders share one pattern: the cached record is reloaded from
' Parametros only when its code is empty or differs from the control's Tag, and then the Tag and
' upper-cased text are written back. The level functions need CarregarRubricas or CarregarSistemas
' to have filled DSRubricas or DSSistemas first. The two report routines differ only in title,
' grouping column and entity label.
Imports ObsaRen
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    'Variáveis Relatório Custos

#Region "Rubricas"

    ''' <summary>
    ''' The Parametros lookup is skipped when the cached record already holds the code in the Tag,
    ''' so repeated calls for the same heading cost no query; the Tag is then rewritten from the
    ''' record so both stay in step.
    ''' </summary>
    Sub CarregarRubrica()
        Dim regRub = RegRubrica
        If String.IsNullOrEmpty(regRub.CodRubrica) OrElse regRub.CodRubrica <> CodRubrica.Tag Then
            regRub.CodRubrica = CodRubrica.Tag
            Parametros.CarregarRubrica(RegRubrica, False)
        End If
        CodRubrica.Tag = regRub.CodRubrica
        CodRubrica.Text = regRub.Texto.ToUpper
        regRub = Nothing
    End Sub

    ''' <summary>
    ''' Builds the chain from the given code up to its root, reverses it so index 0 is the root, and
    ''' returns the entry at the 1-based Nivel. For example, with the chain A &gt; A.1 &gt; A.1.2,
    ''' ("A.1.2", 2) collects A.1.2, A.1, A; reversing gives A, A.1, A.1.2, so the result is "A.1".
    ''' A Nivel deeper than the chain returns an empty string. When no tables are loaded the list
    ''' stays empty, so any Nivel of 1 or more returns empty.
    ''' </summary>
    Function CarregarRubrica(ByVal CodRubrica As String, ByVal Nivel As Integer) As String
        CarregarRubrica = String.Empty
        Dim Rubricas As New List(Of String)
        If DSRubricas.Tables.Count <> 0 Then
            Try
                Rubricas.Add(CodRubrica)
                ' The code goes through Funções.FixString before it is placed inside the quoted
                ' DataTable filter.
                Dim drsRubricas = DSRubricas.Tables(0).Select("CodConta_ = '" & Funções.FixString(CodRubrica) & "'")
                If drsRubricas.Length <> 0 Then
                    ' Each pass appends the parent code and looks up the parent's own row; the
                    ' walk stops at a row whose CodConPai is null or empty. If a parent has no row
                    ' of its own, the exception is swallowed by the empty Catch and the codes
                    ' gathered so far are kept.
                    While (Not drsRubricas Is Nothing) AndAlso (Not drsRubricas(0).IsNull("CodConPai")) AndAlso (drsRubricas(0).Item("CodConPai") <> "")
                        Rubricas.Add(drsRubricas(0).Item("CodConPai"))
                        drsRubricas = DSRubricas.Tables(0).Select("CodConta_ = '" & Funções.FixString(drsRubricas(0).Item("CodConPai")) & "'")
                    End While
                End If
            Catch ex As Exception
            End Try
        End If
        ' After the reverse, position 1 is the top-level heading, which is what Nivel counts from.
        Rubricas.Reverse()
        If Rubricas.Count >= Nivel Then
            CarregarRubrica = Rubricas.Item(Nivel - 1)
        End If
    End Function

    ''' <summary>
    ''' Replaces the cached heading table with a fresh query result; the level function only reads
    ''' DSRubricas, so this must run before it.
    ''' </summary>
    Sub CarregarRubricas()
        DSRubricas.Clear()
        Dim strsql As String = "SELECT CodConPai, CodConta_ FROM Conta ORDER BY CodConPai, CodConta_"
        DSRubricas = Funções.BDSelect(strsql)
    End Sub

#End Region

#Region "Sistemas"

    ''' <summary>
    ''' Same reload-only-on-change pattern as the heading loader, with the current user passed to
    ''' the system lookup.
    ''' </summary>
    Sub CarregarSistema()
        Dim regSis = RegSistema
        If String.IsNullOrEmpty(regSis.CodSistema) OrElse regSis.CodSistema <> CodSistema.Tag Then
            regSis.CodSistema = CodSistema.Tag
            Parametros.CarregarSistema(RegSistema, Principal.Utilizador)
        End If
        ' Inactive systems are shown in grey; active ones use the normal window text colour.
        CodSistema.ForeColor = If(regSis.Inactivo, Color.Gray, System.Drawing.SystemColors.WindowText)
        CodSistema.Tag = regSis.CodSistema
        CodSistema.Text = regSis.Texto.ToUpper
        regSis = Nothing
    End Sub

    ''' <summary>
    ''' Mirrors the heading level function over DSSistemas, following CodGraGrp as the parent link
    ''' of CodSistem. Nivel is 1-based from the root, and an unknown code yields a one-entry chain
    ''' holding just that code.
    ''' </summary>
    Function CarregarSistema(ByVal CodSistema As String, ByVal Nivel As Integer) As String
        CarregarSistema = String.Empty
        Dim Sistemas As New List(Of String)
        If DSSistemas.Tables.Count <> 0 Then
            Try
                Sistemas.Add(CodSistema)
                Dim drsSistemas = DSSistemas.Tables(0).Select("CodSistem = '" & Funções.FixString(CodSistema) & "'")
                If drsSistemas.Length <> 0 Then
                    ' The loop ends on a null or empty CodGraGrp; a parent code missing from the
                    ' table ends it through the empty Catch, keeping the chain collected so far.
                    While Not (drsSistemas Is Nothing) AndAlso Not drsSistemas(0).IsNull("CodGraGrp") AndAlso drsSistemas(0).Item("CodGraGrp") <> ""
                        Sistemas.Add(drsSistemas(0).Item("CodGraGrp"))
                        drsSistemas = DSSistemas.Tables(0).Select("CodSistem = '" & Funções.FixString(drsSistemas(0).Item("CodGraGrp")) & "'")
                    End While
                End If
            Catch ex As Exception
            End Try
        End If
        Sistemas.Reverse()
        If Sistemas.Count >= Nivel Then
            CarregarSistema = Sistemas.Item(Nivel - 1)
        End If
    End Function

    ''' <summary>
    ''' Must be called before the system level function, which reads only this cached dataset.
    ''' </summary>
    Sub CarregarSistemas()
        DSSistemas.Clear()
        Dim strsql As String = "SELECT CodGraGrp, CodSistem FROM Sistemas ORDER BY CodGraGrp, CodSistem"
        DSSistemas = Funções.BDSelect(strsql)
    End Sub

#End Region

#Region "TipoManutencao"
    ''' <summary>
    ''' The maintenance-type record is shown in the same CodTipoTrabalho control that the work-type
    ''' loader below also writes to.
    ''' </summary>
    Sub CarregarTipoManutencao()
        Dim regTManut = RegTipoManut
        If String.IsNullOrEmpty(regTManut.CodTipoManut) OrElse regTManut.CodTipoManut <> CodTipoTrabalho.Tag Then
            regTManut.CodTipoManut = CodTipoTrabalho.Tag
            Parametros.CarregarTipoManutencao(RegTipoManut)
        End If
        CodTipoTrabalho.Tag = regTManut.CodTipoManut
        CodTipoTrabalho.Text = regTManut.Texto.ToUpper
        regTManut = Nothing
    End Sub
#End Region

#Region "TipoObjecto"

    ''' <summary>
    ''' After the object type is resolved, also decides whether the chart option can be used for the
    ''' current report choice.
    ''' </summary>
    Overloads Sub CarregarTipoObjecto()
        Dim regTipoObj = Me.RegTipoObjecto
        If String.IsNullOrEmpty(regTipoObj.CodTipoObjecto) OrElse regTipoObj.CodTipoObjecto <> CodTipoObjecto.Tag Then
            regTipoObj.CodTipoObjecto = CodTipoObjecto.Tag
            Parametros.CarregarTipoObjecto(RegTipoObjecto)
        End If
        CodTipoObjecto.Tag = regTipoObj.CodTipoObjecto
        CodTipoObjecto.Text = regTipoObj.Texto.ToUpper
        regTipoObj = Nothing
        ' The chart option is forced off and disabled in two cases: no object type is chosen while
        ' OpOT is set with CBOT at index 6, or OpHoras is set with CBHoras at index 3. In every
        ' other case it is only re-enabled, and its checked state is left as it is.
        If CodTipoObjecto.Tag = "" And OpOT.Checked And CBOT.SelectedIndex = 6 Then
            CBGrafico.Checked = False
            CBGrafico.Enabled = False
        ElseIf OpHoras.Checked = True And CBHoras.SelectedIndex = 3 Then
            CBGrafico.Checked = False
            CBGrafico.Enabled = False
        Else
            CBGrafico.Enabled = True
        End If
    End Sub

#End Region

#Region "TipoTrabalho"
    ''' <summary>
    ''' Same pattern as the other loaders, keyed on the CodTipoTrabalho Tag.
    ''' </summary>
    Sub CarregarTipoTrabalho()
        Dim regTTrabalho = RegTipoTrabalho
        If String.IsNullOrEmpty(regTTrabalho.CodTipoTrabalho) OrElse regTTrabalho.CodTipoTrabalho <> CodTipoTrabalho.Tag Then
            regTTrabalho.CodTipoTrabalho = CodTipoTrabalho.Tag
            Parametros.CarregarTipoTrabalho(RegTipoTrabalho)
        End If
        CodTipoTrabalho.Tag = regTTrabalho.CodTipoTrabalho
        CodTipoTrabalho.Text = regTTrabalho.Texto.ToUpper
        regTTrabalho = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' Returns "SELECT CodObjeto FROM Objectos" followed by the conditions built here. The view
    ''' mode chooses the base WHERE clause, and every later clause begins with AND and is appended
    ''' to it. Boolean columns are compared with True under JET and with 1 under SQL. For example,
    ''' in "Parque" mode on SQL, with no login entity and neither user restriction set, the result
    ''' is "SELECT CodObjeto FROM Objectos WHERE FlgActivo = 1 ".
    ''' </summary>
    Public Function CondObjecto() As String
        CondObjecto = ""
        If (Principal.ModoVisualizacao = "DMM") Then
            If Propriedades.MotorBD = "JET" Then
                CondObjecto = "WHERE FlgActivo = True AND ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondObjecto = "WHERE FlgActivo = 1 AND ObjEime__ = 1 "
            End If
        ElseIf (Principal.ModoVisualizacao = "Parque") Then
            If Propriedades.MotorBD = "JET" Then
                CondObjecto = "WHERE FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondObjecto = "WHERE FlgActivo = 1 "
            End If
        ElseIf (Principal.ModoVisualizacao = "Viatura") Then
            If Propriedades.MotorBD = "JET" Then
                CondObjecto = "WHERE FlgActivo = True AND ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondObjecto = "WHERE FlgActivo = 1 AND ObjFrota_ = 1 "
            End If
        End If

        ' A login entity with a non-empty code takes priority over the user's own entity lists.
        ' For a cost centre, both the exact code and its descendants match, the latter through a
        ' LIKE pattern made by ToChildTree from the code followed by a dot.
        If (Principal.LoginEntidade.Tag = "CenCusto") And (Principal.LoginEntidade.CodeText <> "") Then
            CondObjecto &= "AND FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCSt LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
        ElseIf (Principal.LoginEntidade.Tag = "Cliente") And (Principal.LoginEntidade.CodeText <> "") Then
            CondObjecto &= "AND FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
        Else
            If Principal.Utilizador.NroEntidades Then
                If Principal.Utilizador.TipoEntidade = "I" Then
                    CondObjecto &= "AND FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                    CondObjecto &= "AND FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                    CondObjecto &= "AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                End If
            End If
        End If
        ' The system restriction is added independently of which entity branch ran above.
        If Principal.Utilizador.NroSistemas Then CondObjecto &= "AND CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "

        ' The SELECT prefix is added last, once all the conditions are assembled.
        CondObjecto = "SELECT CodObjeto FROM Objectos " & CondObjecto
    End Function

    ''' <summary>
    ''' Loads the RelCadap template and limits it to the rows tagged with CodIntRelCustos. It then
    ''' fills the formula fields for a cost report grouped by cause and sends the result to the
    ''' screen, the printer or both. Any error is shown in the Erro dialog, and the Finally block
    ''' always disposes the viewer form and the report.
    ''' </summary>
    Sub RelCustosCausa()
        Dim filtroimp As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim rptdoc As New ReportDocument
        Main.CarregarRelatorio("RelCadap", rptdoc)
        If Not rptdoc Is Nothing Then
            Try
                With rptdoc
                    ' The appended text starts with AND, so it depends on the template already
                    ' having a selection formula to extend.
                    .RecordSelectionFormula &= "AND {RelCadap.UltRegTrb} = " & CodIntRelCustos
                    ' Each formula field is matched by name, and fields not named here keep their
                    ' template text. Every value is wrapped in single quotes so that Crystal reads
                    ' it as a string literal.
                    For Each formulafield As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If formulafield.Name = "res_tit" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0577") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F1622") & "'"
                        ElseIf formulafield.Name = "ExiRodEmp" Then
                            formulafield.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf formulafield.Name = "res_filtro" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf formulafield.Name = "res_filtroimp" Then
                            filtroimp = Funções.FixString(FiltroRel)
                            ' A carriage return in the filter text closes the literal, adds
                            ' Chr(10) and reopens it, and line feeds are removed, so each CR LF
                            ' gives one line break. For example, "A" CR LF "B" becomes 'A' +
                            ' Chr(10) + 'B'.
                            filtroimp = Replace(filtroimp, vbCr, "' + Chr(10) + '")
                            filtroimp = Replace(filtroimp, vbLf, "")
                            formulafield.Text = "'" & filtroimp & "'"
                        ElseIf formulafield.Name = "res_texto" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf formulafield.Name = "res_textoimp" Then
                            formulafield.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf formulafield.Name = "idioma" Then
                            formulafield.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf formulafield.Name = "grupo" Then
                            ' Passes the grouping column name, CodCausa_, to the report.
                            formulafield.Text = "'" & "CodCausa_" & "'"
                        ElseIf formulafield.Name = "res_entidade" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F1624") & "'"
                        ElseIf formulafield.Name = "res_mab" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0044") & "'"
                        ElseIf formulafield.Name = "res_art" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0431") & "'"
                        ElseIf formulafield.Name = "res_srv" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0674") & "'"
                        ElseIf formulafield.Name = "res_total" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        ElseIf formulafield.Name = "res_graf1" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F1624") & "'"
                        ElseIf formulafield.Name = "res_graf2" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0044") & " - " & Funções.LoadImpString("F0431") & " - " & Funções.LoadImpString("F0674") & "'"
                        ElseIf formulafield.Name = "grafico" Then
                            ' The chart flag reaches the report as the text 'True' or 'False', not
                            ' as a Boolean.
                            formulafield.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                        ElseIf formulafield.Name = "res_ntk" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' Screen and printer are checked separately, so both outputs can be produced in
                ' one run.
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = rptdoc
                        ' The window title uses LoadString, while the report text uses
                        ' LoadImpString.
                        .Text = Funções.LoadString("F0577") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F1622")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Main.ImprimirRelatório(rptdoc)
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ImpRel.Dispose()
                ' Close is called before Dispose on the report, and this runs after both success
                ' and error.
                If rptdoc IsNot Nothing Then rptdoc.Close() : rptdoc.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the cause report; only the title key F0220, the grouping column CodCenCst and
    ''' the entity labels F0141 differ.
    ''' </summary>
    Sub RelCustosCentroCusto()
        Dim filtroimp As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim rptdoc As New ReportDocument
        Main.CarregarRelatorio("RelCadap", rptdoc)
        If Not rptdoc Is Nothing Then
            Try
                With rptdoc
                    ' As in the cause report, this extends the template's selection formula with
                    ' an AND clause on the stored run identifier.
                    .RecordSelectionFormula &= "AND {RelCadap.UltRegTrb} = " & CodIntRelCustos
                    For Each formulafield As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If formulafield.Name = "res_tit" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0577") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0220") & "'"
                        ElseIf formulafield.Name = "ExiRodEmp" Then
                            formulafield.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf formulafield.Name = "res_filtro" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf formulafield.Name = "res_filtroimp" Then
                            filtroimp = Funções.FixString(FiltroRel)
                            ' The same line-break conversion as the cause report turns the
                            ' multi-line filter text into a Crystal string concatenation.
                            filtroimp = Replace(filtroimp, vbCr, "' + Chr(10) + '")
                            filtroimp = Replace(filtroimp, vbLf, "")
                            formulafield.Text = "'" & filtroimp & "'"
                        ElseIf formulafield.Name = "res_texto" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf formulafield.Name = "res_textoimp" Then
                            formulafield.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf formulafield.Name = "idioma" Then
                            formulafield.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf formulafield.Name = "grupo" Then
                            ' Grouping by CodCenCst is what makes this the cost-centre variant.
                            formulafield.Text = "'" & "CodCenCst" & "'"
                        ElseIf formulafield.Name = "res_entidade" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0141") & "'"
                        ElseIf formulafield.Name = "res_mab" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0044") & "'"
                        ElseIf formulafield.Name = "res_art" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0431") & "'"
                        ElseIf formulafield.Name = "res_srv" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0674") & "'"
                        ElseIf formulafield.Name = "res_total" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        ElseIf formulafield.Name = "res_graf1" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0141") & "'"
                        ElseIf formulafield.Name = "res_graf2" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0044") & " - " & Funções.LoadImpString("F0431") & " - " & Funções.LoadImpString("F0674") & "'"
                        ElseIf formulafield.Name = "grafico" Then
                            formulafield.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                        ElseIf formulafield.Name = "res_ntk" Then
                            formulafield.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' The viewer dialog is modal, so printing, when also selected, happens only after
                ' the viewer is closed.
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = rptdoc
                        .Text = Funções.LoadString("F0577") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0220")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Main.ImprimirRelatório(rptdoc)
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ImpRel.Dispose()
                ' The report is released here whether the output step succeeded or the error
                ' dialog was shown.
                If rptdoc IsNot Nothing Then rptdoc.Close() : rptdoc.Dispose()
            End Try
        End If
    End Sub

End Class
