' Builds the work-order condition in three parts that run side by side: CondSQL, CondImp and
' TextoFiltro. FiltroParam and FiltroValor hold the same filter again as resource keys and values.
' ProcurarRegistos first checks every date box, then resets these fields and goes through the
' dialog section by section. Most criteria pass through Acrescentar, directly or via
' AcrescentarCodigo and AcrescentarObjectos, which keeps all five in step. States are the
' exception: each ticked state becomes one term of a single OR group, with its own date range
' built by Estado. The results are copied to Condição and, for the main window's set, to
' Principal.
Imports ObsaRen

Partial Public Class ConjuntoTrabalhos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset at the start of each search and built by appending. Each clause begins with "AND " and
    ''' ends with a space.
    ''' </summary>
    Private CondSQL As String, CondImp As String, TextoFiltro As String
    ''' <summary>
    ''' Parallel lists: the entry at index i in FiltroParam is a resource key, and the entry at
    ''' index i in FiltroValor is the value shown for it.
    ''' </summary>
    Private ReadOnly FiltroParam As New List(Of String), FiltroValor As New List(Of String)

    ''' <summary>Adds one criterion: SQL on Calibra, the same in report syntax, and a filter line (resource key and value).</summary>
    Private Sub Acrescentar(ByVal SQL As String, ByVal Formula As String, ByVal Chave As String, ByVal Valor As String)
        ' SQL and Formula arrive as complete clauses, and callers have already passed any values
        ' through FixString.
        CondSQL &= "AND " & SQL & " "
        CondImp &= "AND " & Formula & " "
        FiltroParam.Add(Chave)
        FiltroValor.Add(Valor)
        ' The readable line is the key's caption, a space and the value. Every line after the
        ' first is preceded by a new line.
        TextoFiltro &= If(TextoFiltro = "", "", Environment.NewLine) & Funções.LoadString(Chave) & " " & Valor
    End Sub

    ''' <summary>Criterion on a code: equal to the code, or, with Arvore, also to its children in the dotted code tree.</summary>
    Private Sub AcrescentarCodigo(ByVal Campo As String, ByVal Codigo As String, ByVal Arvore As Boolean, ByVal Chave As String, ByVal Texto As String)
        ' A null or empty code adds nothing, so callers can pass an unset Tag without testing it
        ' first.
        If String.IsNullOrEmpty(Codigo) Then Return
        Dim C As String = FixString(Codigo)
        If Arvore Then
            ' In tree mode the code is matched exactly, or by the pattern ToChildTree builds from
            ' the code plus a dot. For code "A.1", that pattern is built from "A.1.".
            Acrescentar("(Calibra." & Campo & " = '" & C & "' OR Calibra." & Campo & " LIKE '" & FixString(Codigo & ".").ToChildTree & "')",
                        "({Calibra." & Campo & "} = '" & C & "' OR {Calibra." & Campo & "} LIKE '" & FixString(Codigo & ".").ToChildTreePrint & "')", Chave, Texto)
        Else
            Acrescentar("Calibra." & Campo & " = '" & C & "'", "{Calibra." & Campo & "} = '" & C & "'", Chave, Texto)
        End If
    End Sub

    ''' <summary>Criterion on a list of codes (objects): Calibra.CodObjeto is one of them.</summary>
    Private Sub AcrescentarObjectos(ByVal Codigos As List(Of String), ByVal Chave As String, ByVal Texto As String)
        ' An empty list adds nothing.
        If Codigos.Count = 0 Then Return
        ' Each code is quoted and the codes are comma-separated, so X and Y give 'X', 'Y'. The SQL
        ' form wraps the list in parentheses and the report form in square brackets.
        Dim Lista As String = String.Join(", ", Codigos.Select(Function(C) "'" & FixString(C) & "'"))
        Acrescentar("Calibra.CodObjeto IN (" & Lista & ")", "{Calibra.CodObjeto} IN [" & Lista & "]", Chave, Texto)
    End Sub

    ''' <summary>The state test with the From/To date and time of that state (blank bounds are open).</summary>
    Private Function Estado(ByVal SQL As String, ByVal Formula As String, ByVal Campo As String, ByVal De As String, ByVal HoraDe As String, ByVal A As String, ByVal HoraA As String, ByRef Imp As String) As String
        ' The report form is returned through the ByRef Imp, next to the SQL form that the
        ' function returns.
        Imp = Formula
        ' A blank or unparseable bound is skipped, which leaves that side of the range open.
        If IsDate(De) Then
            ' A missing From time starts at 00:00 and a missing To time ends at 23:59. So a From
            ' and To on the same day, both without times, cover that whole day.
            SQL &= " AND Calibra." & Campo & " >= " & FData(CDate(De & " " & If(HoraDe = "", "00:00", HoraDe)))
            Imp &= " AND {Calibra." & Campo & "} >= " & FImpData(CDate(De & " " & If(HoraDe = "", "00:00", HoraDe)))
        End If
        If IsDate(A) Then
            SQL &= " AND Calibra." & Campo & " <= " & FData(CDate(A & " " & If(HoraA = "", "23:59", HoraA)))
            Imp &= " AND {Calibra." & Campo & "} <= " & FImpData(CDate(A & " " & If(HoraA = "", "23:59", HoraA)))
        End If
        ' The parentheses keep each state test with its own range when the terms are joined by OR.
        Return "(" & SQL & ")"
    End Function

    ''' <summary>
    ''' Builds the work-order condition from the dialog and closes it with OK. Condição holds the
    ''' SQL (clauses on Calibra, each starting with AND); in the main window's set (Tag "Trabalhos")
    ''' it also becomes Principal.CondAbrirOT, with the report condition (CondiçãoImpOT) and the
    ''' readable filter (FOT, FOTParam, FOTValor). A date that does not parse stops the search.
    ''' </summary>
    Public Sub ProcurarRegistos()
        ' All fourteen bounds are checked before anything is reset, so a bad date leaves the
        ' previous conditions in place. Blank boxes pass.
        For Each D As WindowsControl.DateControl In {ProgramadaDe, ProgramadaA, CursoDe, CursoA, ExecutadaDe, ExecutadaA, AprovadaDe, AprovadaA, TerminadaDe, TerminadaA, NaoRealizadaDe, NaoRealizadaA, EncerradaDe, EncerradaA}
            If D.DateValue <> "" AndAlso Not IsDate(D.DateValue) Then
                MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                D.Focus()
                Exit Sub
            End If
        Next
        CondSQL = "" : CondImp = "" : TextoFiltro = ""
        FiltroParam.Clear() : FiltroValor.Clear()

        ' Estados: one OR group, each state with its own date range.
        Dim Estados As New List(Of String), EstadosImp As New List(Of String), Imp As String = ""
        If OTProgramada.Checked Then
            Estados.Add(Estado("Calibra.StaOrdClb = 'PR'", "{Calibra.StaOrdClb} = 'PR'", "DatProClb", ProgramadaDe.DateValue, HoraProgramadaDe.Text, ProgramadaA.DateValue, HoraProgramadaA.Text, Imp)) : EstadosImp.Add("(" & Imp & ")")
            ' A state adds its key with an empty value and a caption line. Its date range is not
            ' shown in the readable filter.
            FiltroParam.Add("F0760") : FiltroValor.Add("") : TextoFiltro &= If(TextoFiltro = "", "", Environment.NewLine) & Funções.LoadString("F0760")
        End If
        If OTCurso.Checked Then
            ' "In course" means EM with no external state in WebOt. With CBDataLimiteCurso ticked,
            ' the limit date must also be before now.
            Dim Sql As String = "Calibra.StaOrdClb = 'EM' AND (WebOt.StaOrClEx IS NULL OR WebOt.StaOrClEx = '')" & If(CBDataLimiteCurso.Checked, " AND Calibra.DatLimExe < " & FData(Now), "")
            Dim Frm As String = "{Calibra.StaOrdClb} = 'EM' AND (IsNull({WebOt.StaOrClEx}) OR {WebOt.StaOrClEx} = '')" & If(CBDataLimiteCurso.Checked, " AND {Calibra.DatLimExe} < " & FImpData(Now), "")
            Estados.Add(Estado(Sql, Frm, "DatIniClb", CursoDe.DateValue, HoraCursoDe.Text, CursoA.DateValue, HoraCursoA.Text, Imp)) : EstadosImp.Add("(" & Imp & ")")
            FiltroParam.Add("F0761") : FiltroValor.Add("") : TextoFiltro &= If(TextoFiltro = "", "", Environment.NewLine) & Funções.LoadString("F0761")
        End If
        ' Executed and approved are tested only while their boxes are visible, so a hidden box
        ' that is checked has no effect.
        If OTExecutada.Visible AndAlso OTExecutada.Checked Then
            Estados.Add(Estado("Calibra.StaOrdClb = 'EM' AND WebOt.StaOrClEx = 'R'", "{Calibra.StaOrdClb} = 'EM' AND {WebOt.StaOrClEx} = 'R'", "DatIniClb", ExecutadaDe.DateValue, HoraExecutadaDe.Text, ExecutadaA.DateValue, HoraExecutadaA.Text, Imp)) : EstadosImp.Add("(" & Imp & ")")
            FiltroParam.Add("F5295") : FiltroValor.Add("") : TextoFiltro &= If(TextoFiltro = "", "", Environment.NewLine) & Funções.LoadString("F5295")
        End If
        If OTAprovada.Visible AndAlso OTAprovada.Checked Then
            Estados.Add(Estado("Calibra.StaOrdClb = 'EM' AND WebOt.StaOrClEx = 'A'", "{Calibra.StaOrdClb} = 'EM' AND {WebOt.StaOrClEx} = 'A'", "DatIniClb", AprovadaDe.DateValue, HoraAprovadaDe.Text, AprovadaA.DateValue, HoraAprovadaA.Text, Imp)) : EstadosImp.Add("(" & Imp & ")")
            FiltroParam.Add("F5296") : FiltroValor.Add("") : TextoFiltro &= If(TextoFiltro = "", "", Environment.NewLine) & Funções.LoadString("F5296")
        End If
        If OTTerminada.Checked Then
            ' With CBDataLimiteTerminada ticked, only orders finished after their limit date are
            ' kept.
            Estados.Add(Estado("Calibra.StaOrdClb = 'TM'" & If(CBDataLimiteTerminada.Checked, " AND Calibra.DatFimClb > Calibra.DatLimExe", ""), "{Calibra.StaOrdClb} = 'TM'" & If(CBDataLimiteTerminada.Checked, " AND {Calibra.DatFimClb} > {Calibra.DatLimExe}", ""), "DatFimClb", TerminadaDe.DateValue, HoraTerminadaDe.Text, TerminadaA.DateValue, HoraTerminadaA.Text, Imp)) : EstadosImp.Add("(" & Imp & ")")
            FiltroParam.Add("F0762") : FiltroValor.Add("") : TextoFiltro &= If(TextoFiltro = "", "", Environment.NewLine) & Funções.LoadString("F0762")
        End If
        If OTNaoRealizada.Checked Then
            Estados.Add(Estado("Calibra.StaOrdClb = 'NR'", "{Calibra.StaOrdClb} = 'NR'", "DatNaoRel", NaoRealizadaDe.DateValue, HoraNaoRealizadaDe.Text, NaoRealizadaA.DateValue, HoraNaoRealizadaA.Text, Imp)) : EstadosImp.Add("(" & Imp & ")")
            FiltroParam.Add("F2345") : FiltroValor.Add("") : TextoFiltro &= If(TextoFiltro = "", "", Environment.NewLine) & Funções.LoadString("F2345")
        End If
        If OTEncerrada.Checked Then
            Estados.Add(Estado("Calibra.StaOrdClb = 'HI'", "{Calibra.StaOrdClb} = 'HI'", "DatEncClb", EncerradaDe.DateValue, HoraEncerradaDe.Text, EncerradaA.DateValue, HoraEncerradaA.Text, Imp)) : EstadosImp.Add("(" & Imp & ")")
            FiltroParam.Add("F2942") : FiltroValor.Add("") : TextoFiltro &= If(TextoFiltro = "", "", Environment.NewLine) & Funções.LoadString("F2942")
        End If
        ' With no state ticked, no state clause is added and every state qualifies. With PR and TM
        ' ticked, the result is "AND ((PR test and range) OR (TM test and range))".
        If Estados.Count <> 0 Then
            CondSQL &= "AND (" & String.Join(" OR ", Estados) & ") "
            CondImp &= "AND (" & String.Join(" OR ", EstadosImp) & ") "
        End If

        ' Dados gerais
        If CodigoOT.Text <> "" Then Acrescentar("Calibra.CodOrdClb LIKE '" & FixString(ValidarTextoPesquisa(CodigoOT.Text)) & "'", "{Calibra.CodOrdClb} LIKE '" & FixString(ValidarTextoImpressão(CodigoOT.Text)) & "'", "F0050", CodigoOT.Text)
        If DescricaoOT.Text <> "" Then Acrescentar("Calibra.DscOrdClb LIKE '" & FixString(ValidarTextoPesquisa(DescricaoOT.Text)) & "'", "{Calibra.DscOrdClb} LIKE '" & FixString(ValidarTextoImpressão(DescricaoOT.Text)) & "'", "F0137", DescricaoOT.Text)
        ' Index 0 of the urgency list means any. Other indexes are compared as the number itself.
        If CBUrgencia.SelectedIndex > 0 Then Acrescentar("Calibra.CriOrdClb = " & CBUrgencia.SelectedIndex, "{Calibra.CriOrdClb} = " & CBUrgencia.SelectedIndex, "F0928", CBUrgencia.Text)
        If CodOT1.Text <> "" Then Acrescentar("Calibra.OtsUsr01_ LIKE '" & FixString(ValidarTextoPesquisa(CodOT1.Text)) & "'", "{Calibra.OtsUsr01_} LIKE '" & FixString(ValidarTextoImpressão(CodOT1.Text)) & "'", "F1768", CodOT1.Text)
        If CodOT2.Text <> "" Then Acrescentar("Calibra.OtsUsr02_ LIKE '" & FixString(ValidarTextoPesquisa(CodOT2.Text)) & "'", "{Calibra.OtsUsr02_} LIKE '" & FixString(ValidarTextoImpressão(CodOT2.Text)) & "'", "F1768", CodOT2.Text)

        ' Entidade: the objects listed in the main window, or one object (with its descendants), system, cost centre, client, location.
        If CBListagem.Checked Then
            ' The listed objects are the texts of the items in the main window's list view. While
            ' this box is ticked, every other entity field is ignored.
            AcrescentarObjectos(Principal.ListView.Items.Cast(Of ListViewItem).Select(Function(I) I.Text).ToList, "F0051", CBListagem.Text)
        Else
            If CStr(CodObjecto.Tag) <> "" Then
                If CBObjDescendentes.Checked Then
                    AcrescentarObjectos(ObjectoEDescendentes(CStr(CodObjecto.Tag)), "F0051", CodObjecto.Text)
                Else
                    AcrescentarCodigo("CodObjeto", CStr(CodObjecto.Tag), False, "F0051", CodObjecto.Text)
                End If
            End If
            AcrescentarCodigo("CodSistem", CStr(CodSistema.Tag), True, "F0528", CodSistema.Text)
            If CBCentroCusto.Checked AndAlso CStr(CodCenCusto.Tag) <> "" Then
                ' Cost-centre orders are those with entity type I. The type test is added outside
                ' Acrescentar, so it has no filter line of its own.
                CondSQL &= "AND Calibra.FlgTipEnt = 'I' " : CondImp &= "AND {Calibra.FlgTipEnt} = 'I' "
                AcrescentarCodigo("CodCenCst", CStr(CodCenCusto.Tag), True, "F0052", CodCenCusto.Text)
            End If
            If CBCliente.Checked AndAlso CStr(CodCliente.Tag) <> "" Then
                ' Client orders are those with entity type E and exactly the chosen client code.
                Acrescentar("Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte = '" & FixString(CStr(CodCliente.Tag)) & "'", "{Calibra.FlgTipEnt} = 'E' AND {Calibra.CodCliNte} = '" & FixString(CStr(CodCliente.Tag)) & "'", "F0053", CodCliente.Text)
            End If
            AcrescentarCodigo("CodLocObj", CStr(CodLocal.Tag), False, "F0105", CodLocal.Text)
        End If

        ' Tipo de trabalho, plano, projecto
        If CodTipoTrabalho.Count <> 0 Then
            ' Each work type is compared with the maintenance type column or with the work type
            ' column, depending on its FlgTipoManut. All the tests go into one OR group, and the
            ' readable value lists the types joined by "; ".
            Acrescentar("(" & String.Join(" OR ", CodTipoTrabalho.Select(Function(T) If(T.FlgTipoManut, "TipTrabalho.CodTipMan", "Calibra.CodTipTrb") & " = '" & FixString(T.CodTipoTrabalho) & "'")) & ")",
                        "(" & String.Join(" OR ", CodTipoTrabalho.Select(Function(T) If(T.FlgTipoManut, "{TipTrabalho.CodTipMan}", "{Calibra.CodTipTrb}") & " = '" & FixString(T.CodTipoTrabalho) & "'")) & ")",
                        "F0640", String.Join("; ", CodTipoTrabalho.Select(Function(T) T.Texto)))
        End If
        AcrescentarCodigo("CodFicha_", CStr(CodFMP.Tag), False, "F1091", CodFMP.Text)
        ' Val followed by CInt turns the project Tag into a whole number for a numeric comparison.
        ' A non-numeric Tag gives 0.
        If CStr(CodProjecto.Tag) <> "" Then Acrescentar("Calibra.UltPrjeto = " & CInt(Val(CodProjecto.Tag)), "{Calibra.UltPrjeto} = " & CInt(Val(CodProjecto.Tag)), "F0050", CodProjecto.Text)

        ' Responsável
        If CBInterno.Checked AndAlso Not CBExterno.Checked Then Acrescentar("Calibra.FlgIntExt = 'I'", "{Calibra.FlgIntExt} = 'I'", "F0300", CBInterno.Text)
        If CBExterno.Checked AndAlso Not CBInterno.Checked Then Acrescentar("Calibra.FlgIntExt = 'E'", "{Calibra.FlgIntExt} = 'E'", "F0300", CBExterno.Text)
        AcrescentarCodigo("CodEspCld", CStr(CodEspecialidade.Tag), True, "F0300", CodEspecialidade.Text)
        AcrescentarCodigo("CodForNcd", CStr(CodFornecedor.Tag), False, "F0013", CodFornecedor.Text)
        AcrescentarCodigo("CodFunCnr", CStr(CodResponsavel.Tag), False, "F0122", CodResponsavel.Text)

        ' Pedidos de trabalho: the orders ProcurarPedidos finds.
        If CBPedidos.Checked Then
            Dim Pedidos As String = ProcurarPedidos()
            ' The order codes are every second piece of the returned string split on single
            ' quotes, that is, the text inside each pair of quotes. For example, "'A', 'B'" splits
            ' into "", "A", ", ", "B", "" and yields A and B.
            Dim OTs As List(Of String) = Pedidos.Split({"'"}, StringSplitOptions.None).Where(Function(S, I) I Mod 2 = 1).ToList
            ' When nothing is found, the list becomes IN (''), so the criterion stays in place
            ' instead of being dropped.
            If OTs.Count = 0 Then OTs.Add("")
            Dim Lista As String = String.Join(", ", OTs.Select(Function(C) "'" & C & "'"))
            Acrescentar("Calibra.CodOrdClb IN (" & Lista & ")", "{Calibra.CodOrdClb} IN [" & Lista & "]", "F0050", CodPedido.Text)
        End If

        ' Avarias e trabalho pendente
        If CStr(CodTipoObjecto.Tag) <> "" Then Acrescentar("Calibra.CodObjeto IN (SELECT CodObjeto FROM Objectos WHERE CodTipObj = '" & FixString(CStr(CodTipoObjecto.Tag)) & "')", "{Objectos.CodTipObj} = '" & FixString(CStr(CodTipoObjecto.Tag)) & "'", "F0051", CodTipoObjecto.Text)
        AcrescentarCodigo("CodOrgao_", CStr(CodOrgao.Tag), False, "F0051", CodOrgao.Text)
        AcrescentarCodigo("CodSintom", CStr(CodSintoma.Tag), False, "F0051", CodSintoma.Text)
        AcrescentarCodigo("CodCausa_", CStr(CodCausa.Tag), False, "F0051", CodCausa.Text)
        ' The pending-work number is used only while CBTrabPendente is ticked, and it is compared
        ' as a whole number.
        If CBTrabPendente.Checked AndAlso CStr(CodTrabPendente.Tag) <> "" Then Acrescentar("Calibra.UltTrbPnd = " & CInt(Val(CodTrabPendente.Tag)), "{Calibra.UltTrbPnd} = " & CInt(Val(CodTrabPendente.Tag)), "F0051", CodTrabPendente.Text)

        ' Tarefas: planned (TarefasOts) and done (TxtTarefa) task text.
        If TarefasP.Text <> "" Then
            Dim Ordens As String = ProcurarTarefasImpressao(TarefasP.Text)
            ' Same extraction as for work requests: the quoted codes become an IN list, with IN
            ' ('') when none are found.
            Dim OTs As List(Of String) = Ordens.Split({"'"}, StringSplitOptions.None).Where(Function(S, I) I Mod 2 = 1).ToList
            If OTs.Count = 0 Then OTs.Add("")
            Dim Lista As String = String.Join(", ", OTs.Select(Function(C) "'" & C & "'"))
            Acrescentar("Calibra.CodOrdClb IN (" & Lista & ")", "{Calibra.CodOrdClb} IN [" & Lista & "]", "F0936", TarefasP.Text)
        End If
        If TarefasR.Text <> "" Then Acrescentar("Calibra.TxtTarefa LIKE '" & FixString(ValidarTextoPesquisa(TarefasR.Text)) & "'", "{Calibra.TxtTarefa} LIKE '" & FixString(ValidarTextoImpressão(TarefasR.Text)) & "'", "F0936", TarefasR.Text)

        ' Condição receives only the SQL. The report form and the filter lists reach Principal
        ' only when Tag is "Trabalhos".
        Condição = CondSQL
        If CStr(Tag) = "Trabalhos" Then
            Principal.CondAbrirOT = CondSQL
            Principal.CondiçãoImpOT = CondImp
            Principal.FOT = TextoFiltro
            ' Principal's lists are cleared and refilled, so they do not share storage with
            ' FiltroParam and FiltroValor.
            Principal.FOTParam.Clear() : Principal.FOTParam.AddRange(FiltroParam)
            Principal.FOTValor.Clear() : Principal.FOTValor.AddRange(FiltroValor)
        End If
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>The object and every object below it in the Objectos parent tree (CodPaiObj).</summary>
    Private Function ObjectoEDescendentes(ByVal Codigo As String) As List(Of String)
        ' Children are indexed by parent code, ignoring case. Rows with no parent or no code are
        ' skipped.
        Dim Filhos As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
        ' The whole Objectos table is read once, and the tree is walked in memory.
        Using DS As DataSet = BDSelect("SELECT CodObjeto, CodPaiObj FROM Objectos")
            If DS.Tables.Count <> 0 Then
                For Each Dr As DataRow In DS.Tables(0).Rows
                    If Dr.IsNull("CodPaiObj") OrElse Dr.IsNull("CodObjeto") Then Continue For
                    If Not Filhos.ContainsKey(CStr(Dr("CodPaiObj"))) Then Filhos(CStr(Dr("CodPaiObj"))) = New List(Of String)
                    Filhos(CStr(Dr("CodPaiObj"))).Add(CStr(Dr("CodObjeto")))
                Next
            End If
        End Using
        ' A breadth-first walk in which the list serves as both queue and result. Each code's
        ' children are appended only if not already present, which also stops a cycle in the
        ' parent chain. For example, A with child B, and B with child C, gives A, B, C.
        Dim Resultado As New List(Of String) From {Codigo}
        Dim I As Integer = 0
        While I < Resultado.Count
            If Filhos.ContainsKey(Resultado(I)) Then Resultado.AddRange(Filhos(Resultado(I)).Where(Function(F) Not Resultado.Contains(F)).ToList)
            I += 1
        End While
        Return Resultado
    End Function

End Class
