' Loads the records selected in ListViewObj from the Calibra table and lets the user set one
' interventor type, one specialty or supplier code, and one responsible code for all of them at
' once. AbrirOTS runs on load, keeps each row as a MultiOT in OTS, and pre-fills a field only
' where every loaded row holds the same value. Each code TextBox keeps the confirmed code in its
' Tag while Text shows the loaded text; the Carregar methods turn Tag into a record in
' RegEspecialidade, RegFornecedor or RegFuncionario and write both back. A code box whose
' BackColor is SystemColors.Window is written to every row on save, and any other colour keeps
' each row's own value. On OK, GravarOTS updates only rows in state PR or EM and refreshes their
' list entries.
Imports ObsaRen

Public Class RegOTMulti

    ''' <summary>
    ''' False while AbrirOTS pre-fills the fields, so the Carregar methods do not flip a box to
    ''' Window as if the user had changed it, and VerificarEquipaExecucao does not mark the
    ''' specialty as mandatory during the load.
    ''' </summary>
    Private Alterar As Boolean = True

    ''' <summary>
    ''' All four helpers are built with the same Produto value when the form is constructed.
    ''' </summary>
    Private Funcoes As New ObsaRen.Functions With {.Produto = Produto}
    Private Parametros As New ObsaRen.Parametros With {.Produto = Produto}
    Private Propriedades As New ObsaRen.Properties With {.Produto = Produto}
    Private Trabalhos As New ObsaRen.Trabalhos With {.Produto = Produto}

    ''' <summary>
    ''' Cache of the last loaded specialty, which the Carregar methods compare with the box Tag so
    ''' that an unchanged, non-empty code is not fetched again. VerificarEquipaExecucao also
    ''' restores the box from it when the type changes.
    ''' </summary>
    Private RegEspecialidade As New ObsaRen.Functions.Especialidade
    Private RegFornecedor As New ObsaRen.Functions.Fornecedor
    Private RegFuncionario As New ObsaRen.Parametros.Funcionario
    ''' <summary>
    ''' Replaced in the Load handler. Its EspecialidadeObrigatoria and ResponsavelObrigatorio flags
    ''' drive the bold brown label styling that ValidarDados later checks.
    ''' </summary>
    Private OTParam As New ObsaRen.OTParam
    ''' <summary>
    ''' Filled by AbrirOTS, read by VerificarEquipaExecucao and GravarOTS, and cleared after a
    ''' successful save.
    ''' </summary>
    Private OTS As New List(Of MultiOT)

    ''' <summary>
    ''' Snapshot of one row as it was loaded. GravarOTS falls back to these values for any field the
    ''' user did not set, and builds the list text for those fields from the Cod and Dsc pairs.
    ''' </summary>
    Public Class MultiOT
        Public Property CodEspecialidade As String
        Public Property CodFornecedor As String
        Public Property CodOT As String
        Public Property CodResponsavel As String
        Public Property DscEspecialidade As String
        Public Property DscFornecedor As String
        Public Property DscResponsavel As String
        Public Property EstadoOT As String
        Public Property TipoInterventor As Boolean
    End Class

    Private Sub RegOTMulti_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' OTParam must be assigned before AbrirOTS, because VerificarEquipaExecucao and the
        ' Carregar methods read its flags.
        OTParam = Propriedades.OTParam
        With Funcoes
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TipTrabalho)
            Text = .LoadString("F4476")
            GBInterventor.Text = .LoadString("F0755")
            Especialidade.Text = .LoadString("F0273")
            Responsavel.Text = .LoadString("F0908")
            ' Shows the number of selected objects before the loaded text, e.g. 3 selected rows
            ' give "3 " followed by the F4477 string.
            LBOTSel.Text = ListViewObj.SelectedObjects.Count & " " & .LoadString("F4477")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        AbrirOTS()
    End Sub

#Region "Interventor"
    ''' <summary>
    ''' A CheckBox toggles its CheckState before raising Click, so the rebuild sees the new state.
    ''' </summary>
    Private Sub CBTipoInterventor_Click(sender As Object, e As EventArgs) Handles CBTipoInterventor.Click
        VerificarEquipaExecucao()
    End Sub

    Private Sub CodEspecialidade_GotFocus(sender As Object, e As EventArgs) Handles CodEspecialidade.GotFocus, CodResponsavel.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the picker that matches the current state. In the Indeterminate state the box is
    ''' disabled and neither branch runs.
    ''' </summary>
    Private Sub CodEspecialidade_KeyDown(sender As Object, e As KeyEventArgs) Handles CodEspecialidade.KeyDown
        Select Case e.KeyCode
            Case Keys.F4
                If CBTipoInterventor.CheckState = CheckState.Checked Then SeleccionarEspecialidade() Else If CBTipoInterventor.CheckState = CheckState.Unchecked Then SeleccionarFornecedor()
        End Select
    End Sub

    ''' <summary>
    ''' Clearing Tag here makes the next LostFocus take the whole current Text as a new code instead
    ''' of keeping the previous one.
    ''' </summary>
    Private Sub CodEspecialidade_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodEspecialidade.KeyPress
        Select Case e.KeyChar
            Case "."
                CodEspecialidade.Tag = ""
        End Select
    End Sub

    ''' <summary>
    ''' Tag rule: if Text still starts with the stored code, the user has not changed the code part
    ''' and Tag is kept. Otherwise the typed text becomes the new code to look up. For example, Tag
    ''' "A1" with Text "A1 SOMETHING" keeps "A1", while typing "B2" gives Tag "B2".
    ''' </summary>
    Private Sub CodEspecialidade_LostFocus(sender As Object, e As EventArgs) Handles CodEspecialidade.LostFocus
        If CodEspecialidade.Text = "" Then
            CodEspecialidade.Tag = ""
        Else
            If CodEspecialidade.Tag <> "" Then
                If Not CodEspecialidade.Text.StartsWith(CodEspecialidade.Tag) Then
                    CodEspecialidade.Tag = CodEspecialidade.Text
                End If
            Else
                CodEspecialidade.Tag = CodEspecialidade.Text
            End If
        End If

        ' Reloads as specialty or supplier depending on the state. In the Indeterminate state
        ' nothing is reloaded.
        If CBTipoInterventor.CheckState = CheckState.Checked Then CarregarEspecialidade() Else If CBTipoInterventor.CheckState = CheckState.Unchecked Then CarregarFornecedor()
    End Sub

    ''' <summary>
    ''' Shared by both code boxes. Once the text no longer begins with the stored code, Tag is
    ''' emptied so that LostFocus takes the new text. The Nothing check matters because Tag is unset
    ''' until first assigned, and StartsWith rejects Nothing.
    ''' </summary>
    Private Sub CodEspecialidade_TextChanged(sender As Object, e As EventArgs) Handles CodEspecialidade.TextChanged, CodResponsavel.TextChanged
        With DirectCast(sender, TextBox)
            If .Tag IsNot Nothing Then If Not .Text.StartsWith(.Tag) Then .Tag = ""
        End With
    End Sub

    Private Sub CodResponsavel_KeyDown(sender As Object, e As KeyEventArgs) Handles CodResponsavel.KeyDown
        Select Case e.KeyCode
            Case Keys.F4
                SeleccionarResponsavel()
        End Select
    End Sub

    ''' <summary>
    ''' Same Tag rule as the specialty box, but it always reloads, because the responsible does not
    ''' depend on the interventor type.
    ''' </summary>
    Private Sub CodResponsavel_LostFocus(sender As Object, e As EventArgs) Handles CodResponsavel.LostFocus
        If CodResponsavel.Text = "" Then
            CodResponsavel.Tag = ""
        Else
            If CodResponsavel.Tag <> "" Then
                If Not CodResponsavel.Text.StartsWith(CodResponsavel.Tag) Then
                    CodResponsavel.Tag = CodResponsavel.Text
                End If
            Else
                CodResponsavel.Tag = CodResponsavel.Text
            End If
        End If

        ' CarregarResponsavel may also replace the specialty code, see the check near its end.
        CarregarResponsavel()
    End Sub

    ''' <summary>
    ''' Clicking the label opens the same picker as F4, then returns focus to the code box.
    ''' </summary>
    Private Sub Especialidade_Click(sender As Object, e As EventArgs) Handles Especialidade.Click
        If CBTipoInterventor.CheckState = CheckState.Checked Then SeleccionarEspecialidade() Else If CBTipoInterventor.CheckState = CheckState.Unchecked Then SeleccionarFornecedor()
        CodEspecialidade.Focus()
    End Sub

    ''' <summary>
    ''' Clears the code. Setting BackColor to Window explicitly marks the empty value to be written
    ''' to every row on save, even if CarregarEspecialidade or CarregarFornecedor saw no change.
    ''' </summary>
    Private Sub LimparEspecialidade_Click(sender As Object, e As EventArgs) Handles LimparEspecialidade.Click
        CodEspecialidade.Tag = ""
        If CBTipoInterventor.CheckState = CheckState.Checked Then CarregarEspecialidade() Else If CBTipoInterventor.CheckState = CheckState.Unchecked Then CarregarFornecedor()
        CodEspecialidade.BackColor = SystemColors.Window
        ' Mandatory styling only applies to specialties. The supplier label is always regular, as
        ' set in VerificarEquipaExecucao.
        If CBTipoInterventor.CheckState = CheckState.Checked Then
            Especialidade.Font = New Font(Especialidade.Font.Name, Especialidade.Font.Size, If(OTParam.EspecialidadeObrigatoria, FontStyle.Bold, FontStyle.Regular))
            Especialidade.ForeColor = If(OTParam.EspecialidadeObrigatoria, Color.Brown, SystemColors.ControlText)
        End If
        CodEspecialidade.Focus()
    End Sub

    ''' <summary>
    ''' Shared hover feedback for both clear labels. MouseLeave undoes it.
    ''' </summary>
    Private Sub LimparEspecialidade_MouseEnter(sender As Object, e As EventArgs) Handles LimparResponsavel.MouseEnter, LimparEspecialidade.MouseEnter
        DirectCast(sender, Label).ForeColor = Color.SteelBlue
        Cursor = Cursors.Hand
    End Sub

    Private Sub LimparEspecialidade_MouseLeave(sender As Object, e As EventArgs) Handles LimparResponsavel.MouseLeave, LimparEspecialidade.MouseLeave
        DirectCast(sender, Label).ForeColor = SystemColors.ControlText
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same as LimparEspecialidade_Click for the responsible: the empty code is marked to be
    ''' written, and the mandatory styling is restored.
    ''' </summary>
    Private Sub LimparResponsavel_Click(sender As Object, e As EventArgs) Handles LimparResponsavel.Click
        CodResponsavel.Tag = ""
        CarregarResponsavel()
        CodResponsavel.BackColor = SystemColors.Window
        Responsavel.Font = New Font(Responsavel.Font.Name, Responsavel.Font.Size, If(OTParam.ResponsavelObrigatorio, FontStyle.Bold, FontStyle.Regular))
        Responsavel.ForeColor = If(OTParam.ResponsavelObrigatorio, Color.Brown, SystemColors.ControlText)
        CodResponsavel.Focus()
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' Nothing happens unless the user passes the MAN020 access check.
        If Funcoes.VerificarAcesso(Utilizador, "MAN020", True) Then
            ' OK stays disabled while saving, so a second click cannot start a second pass over
            ' OTS.
            OK.Enabled = False
            If GravarOTS() Then
                OTS.Clear()
                ' Setting DialogResult closes the modal form. If validation fails, the form stays
                ' open with the focus on the missing field.
                DialogResult = DialogResult.OK
            End If
            OK.Enabled = True
        End If
    End Sub

    Private Sub Responsavel_Click(sender As Object, e As EventArgs) Handles Responsavel.Click
        SeleccionarResponsavel()
        CodResponsavel.Focus()
    End Sub
#End Region

    ''' <summary>
    ''' Must run after OTParam is set. It is the only place that fills OTS and pre-selects the
    ''' fields.
    ''' </summary>
    Public Sub AbrirOTS()
        Dim StrListaOT As String = String.Empty

        Alterar = False

        For Each Item As PrincipalOTObjListView In ListViewObj.SelectedObjects.Cast(Of PrincipalOTObjListView)()
            ' Builds a comma-separated list of quoted codes, each passed through FixString first.
            ' For example, codes A1 and B2 give 'A1', 'B2'.
            StrListaOT &= If(StrListaOT = "", "'", ", '") & Funcoes.FixString(Item.Codigo) & "'"
        Next

        ' StrListaOT is reused as the SQL text. The LEFT JOINs keep rows that lack a specialty,
        ' supplier or responsible. The WHERE clause keeps rows with no supplier, or whose supplier
        ' has CodTipEnt 'F'.
        StrListaOT = "SELECT " &
            "Calibra.CodOrdClb, " &
            "Calibra.StaOrdClb, " &
            "Calibra.FlgIntExt, " &
            "Calibra.CodEspCld, " &
            "Especialidade.DscEspCld, " &
            "Calibra.CodForNcd, " &
            "Forneced.NomFtsFcd, " &
            "Calibra.CodFunCnr, " &
            "Funcionario.NomFunCnr " &
            "FROM " &
            "(((Calibra LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) " &
            "LEFT JOIN Forneced ON Calibra.CodForNcd = Forneced.CodForncd) " &
            "LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) " &
            "WHERE (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (NOT Calibra.CodForNcd IS NULL AND Calibra.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) AND CodOrdClb IN (" & StrListaOT & ")"

        Using Data As DataSet = Funcoes.BDSelect(StrListaOT)
            If Data.Tables.Count <> 0 Then
                Try
                    For Each row As DataRow In Data.Tables(0).Rows
                        ' Rows with a null or empty code or state are skipped, so OTS can hold
                        ' fewer entries than were selected.
                        If Not row.IsNull("CodOrdClb") AndAlso row("CodOrdClb") <> "" AndAlso
                            Not row.IsNull("StaOrdClb") AndAlso row("StaOrdClb") <> "" Then
                            ' The state is upper-cased here, so that GravarOTS can compare it with
                            ' "PR" and "EM" exactly.
                            Dim MultiOrdemTrabalho As New MultiOT With {.CodOT = row("CodOrdClb"), .EstadoOT = row("StaOrdClb").ToString().ToUpper()}

                            ' A null FlgIntExt counts as True, which is the checked,
                            ' specialty-based type.
                            MultiOrdemTrabalho.TipoInterventor = If(Not row.IsNull("FlgIntExt"), row("FlgIntExt"), True)
                            MultiOrdemTrabalho.CodEspecialidade = If(Not row.IsNull("CodEspCld"), row("CodEspCld"), "")
                            MultiOrdemTrabalho.DscEspecialidade = If(Not row.IsNull("DscEspCld"), row("DscEspCld"), "")
                            MultiOrdemTrabalho.CodFornecedor = If(Not row.IsNull("CodForNcd"), row("CodForNcd"), "")
                            MultiOrdemTrabalho.DscFornecedor = If(Not row.IsNull("NomFtsFcd"), row("NomFtsFcd"), "")
                            MultiOrdemTrabalho.CodResponsavel = If(Not row.IsNull("CodFunCnr"), row("CodFunCnr"), "")
                            MultiOrdemTrabalho.DscResponsavel = If(Not row.IsNull("NomFunCnr"), row("NomFunCnr"), "")

                            OTS.Add(MultiOrdemTrabalho)
                        End If
                    Next
                Catch ex As Exception
                    Dim Erro As New Erro With {.Produto = Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            Data.Clear()
        End Using

        ' One distinct value sets a definite state. Mixed values, or an empty OTS, give
        ' Indeterminate. For example, two True rows and one False row give Indeterminate, with a
        ' caption that starts "2 " and contains " / 1 ".
        Dim TipoInterventor = From X In OTS Select Tipo = X.TipoInterventor Distinct
        If TipoInterventor.Count = 1 Then
            CBTipoInterventor.CheckState = If(TipoInterventor(0), CheckState.Checked, CheckState.Unchecked)
        Else
            CBTipoInterventor.CheckState = CheckState.Indeterminate
        End If

        ' Runs while Alterar is False, so the specialty label is not made bold or brown yet.
        VerificarEquipaExecucao()

        ' A code is pre-filled only when every row shares it. For example, "A1" and "A1" give Tag
        ' "A1", while "A1" and "" leave the box as VerificarEquipaExecucao restored it.
        If CBTipoInterventor.CheckState = CheckState.Checked Then
            Dim ListaCodEspecialidade = From X In OTS Select X.CodEspecialidade Distinct
            If ListaCodEspecialidade.Count = 1 Then
                With ListaCodEspecialidade
                    CodEspecialidade.Tag = .ElementAtOrDefault(0)
                    CarregarEspecialidade()
                End With
            End If
        ElseIf CBTipoInterventor.CheckState = CheckState.Unchecked Then
            Dim ListaCodFornecedor = From X In OTS Select X.CodFornecedor Distinct
            If ListaCodFornecedor.Count = 1 Then
                With ListaCodFornecedor
                    ' The supplier code uses the same CodEspecialidade box as the specialty.
                    CodEspecialidade.Tag = .ElementAtOrDefault(0)
                    CarregarFornecedor()
                End With
            End If
        End If

        Dim ListaCodResponsavel = From X In OTS Select X.CodResponsavel Distinct
        If ListaCodResponsavel.Count = 1 Then
            With ListaCodResponsavel
                CodResponsavel.Tag = .ElementAtOrDefault(0)
                CarregarResponsavel()
            End With
        End If

        ' From here on, loads caused by the user count as changes.
        Alterar = True
    End Sub

    ''' <summary>
    ''' Fetches through Funcoes only when the cached code is empty or differs from Tag. Alterado is
    ''' set only when the code differs, so reloading an empty cache with an empty Tag is not a
    ''' change. Tag and uppercase Texto are always written back from the cache.
    ''' </summary>
    Sub CarregarEspecialidade()
        Dim Alterado As Boolean = False

        With RegEspecialidade
            If String.IsNullOrEmpty(.CodEspecialidade) OrElse .CodEspecialidade <> CodEspecialidade.Tag Then
                If .CodEspecialidade <> CodEspecialidade.Tag Then Alterado = True

                .CodEspecialidade = CodEspecialidade.Tag
                Funcoes.CarregarEspecialidade(RegEspecialidade)
            End If

            CodEspecialidade.Tag = .CodEspecialidade
            CodEspecialidade.Text = .Texto.ToUpper

            ' On a real user change, a LightGray box turns to Window, which marks it for writing
            ' in GravarOTS, and the mandatory label styling is applied.
            If Alterar And Alterado And CodEspecialidade.BackColor = Color.LightGray Then
                Especialidade.Font = New Font(Especialidade.Font.Name, Especialidade.Font.Size, If(OTParam.EspecialidadeObrigatoria, FontStyle.Bold, FontStyle.Regular))
                Especialidade.ForeColor = If(OTParam.EspecialidadeObrigatoria, Color.Brown, SystemColors.ControlText)

                CodEspecialidade.BackColor = SystemColors.Window
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same flow as CarregarEspecialidade, but it uses the supplier cache and applies no mandatory
    ''' styling.
    ''' </summary>
    Sub CarregarFornecedor()
        Dim Alterado As Boolean = False
        With RegFornecedor
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodEspecialidade.Tag Then
                If .CodFornecedor <> CodEspecialidade.Tag Then Alterado = True

                .CodFornecedor = CodEspecialidade.Tag
                Funcoes.CarregarFornecedor(RegFornecedor)
            End If

            CodEspecialidade.Tag = .CodFornecedor
            CodEspecialidade.Text = .Texto.ToUpper

            If Alterar And Alterado And CodEspecialidade.BackColor = Color.LightGray Then CodEspecialidade.BackColor = SystemColors.Window
        End With
    End Sub

    ''' <summary>
    ''' Same caching and change rule as the other Carregar methods. The employee lookup is chosen by
    ''' LoginEntidade.Tag: "CenCusto" passes "I", "Cliente" passes "E", each with
    ''' LoginEntidade.CodeText, and anything else, or an empty CodeText, uses Utilizador.
    ''' </summary>
    Sub CarregarResponsavel()
        Dim Alterado As Boolean = False

        With RegFuncionario
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodResponsavel.Tag Then
                If .CodFuncionario <> CodResponsavel.Tag Then Alterado = True

                .CodFuncionario = CodResponsavel.Tag
                If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegFuncionario, "I", LoginEntidade.CodeText)
                ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegFuncionario, "E", LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(RegFuncionario, Utilizador)
                End If
            End If
            CodResponsavel.Tag = .CodFuncionario
            CodResponsavel.Text = .Texto.ToUpper
            ' The code is shown in gray only when the employee is inactive and Produto is AWW, IWW
            ' or MWW.
            CodResponsavel.ForeColor = If(.Inactivo And (Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW"), Color.Gray, SystemColors.ControlText)

            ' In the checked state, choosing a responsible also sets the specialty to that
            ' employee's CodEspecialidade when it differs from the box.
            If CBTipoInterventor.CheckState = CheckState.Checked And .CodFuncionario <> "" And CodEspecialidade.Tag <> .CodEspecialidade Then
                CodEspecialidade.Tag = .CodEspecialidade
                CarregarEspecialidade()
            End If
            If Alterar And Alterado And CodResponsavel.BackColor = Color.LightGray Then
                Responsavel.Font = New Font(Responsavel.Font.Name, Responsavel.Font.Size, If(OTParam.ResponsavelObrigatorio, FontStyle.Bold, FontStyle.Regular))
                Responsavel.ForeColor = If(OTParam.ResponsavelObrigatorio, Color.Brown, SystemColors.ControlText)

                CodResponsavel.BackColor = SystemColors.Window
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns False without writing anything if ValidarDados fails. Otherwise it returns True even
    ''' when some rows were skipped or their update failed.
    ''' </summary>
    Function GravarOTS() As Boolean
        Dim ListaOT As New PrincipalOTObjListView
        ' Six parameters, indexed 0 to 5, in the column order given below. Only Valor changes per
        ' row.
        Dim Values(5) As ObsaRen.Functions.Param

        If ValidarDados() Then
            Values(0).Campo = "FlgIntExt"
            Values(0).Tipo = DbType.Boolean
            Values(1).Campo = "CodEspCld"
            Values(1).Tipo = DbType.String
            Values(2).Campo = "CodForNcd"
            Values(2).Tipo = DbType.String
            Values(3).Campo = "CodFunCnr"
            Values(3).Tipo = DbType.String
            Values(4).Campo = "CodUpdFun"
            Values(4).Tipo = DbType.String
            Values(5).Campo = "DatUpdFun"
            Values(5).Tipo = DbType.DateTime

            For Each OT In OTS
                ' Rows in any state other than PR or EM are left unchanged.
                If OT.EstadoOT = "PR" Or OT.EstadoOT = "EM" Then
                    With Values(0)
                        ' In the Indeterminate state each row keeps its own flag. Otherwise every
                        ' row gets the checkbox value.
                        .Valor = If(CBTipoInterventor.CheckState <> CheckState.Indeterminate, CBTipoInterventor.Checked, OT.TipoInterventor)
                    End With

                    With Values(1)
                        ' Each code column takes the box value only when the state selects that
                        ' column and the box is Window. For example, Unchecked with Window and Tag
                        ' "F9" writes "F9" to CodForNcd, while CodEspCld keeps the row's old code.
                        .Valor = If(CBTipoInterventor.CheckState = CheckState.Checked And CodEspecialidade.BackColor = SystemColors.Window, CodEspecialidade.Tag, OT.CodEspecialidade)
                    End With

                    With Values(2)
                        .Valor = If(CBTipoInterventor.CheckState = CheckState.Unchecked And CodEspecialidade.BackColor = SystemColors.Window, CodEspecialidade.Tag, OT.CodFornecedor)
                    End With

                    With Values(3)
                        .Valor = If(CodResponsavel.BackColor = SystemColors.Window, CodResponsavel.Tag, OT.CodResponsavel)
                    End With

                    ' Audit columns: the current user and the current time.
                    Values(4).Valor = Utilizador.CodFuncionario
                    Values(5).Valor = Now

                    ' The row is matched by its code passed through FixString. A log entry with
                    ' "U" is written only when the update succeeds.
                    If Funcoes.BDActualizar("Calibra", Values, "CodOrdClb = '" & Funcoes.FixString(OT.CodOT) & "'", Utilizador) Then
                        Trabalhos.LogOT(OT.CodOT, Now, "U", Utilizador.CodFuncionario)

                        With ListaOT
                            ' Finds the list object with the same Codigo, so that the grid shows
                            ' the saved values without a reload.
                            ListaOT = CType((From X As PrincipalOTObjListView In ListViewObj.Objects
                                   Where X.Codigo = OT.CodOT).FirstOrDefault, PrincipalOTObjListView)
                            If ListaOT IsNot Nothing Then
                                ' When the box applied to every row, the list shows the cached
                                ' record's Texto. Otherwise it is rebuilt from the row snapshot.
                                ' For example, code "A1" with description "X" gives "A1 - X".
                                If Not CBTipoInterventor.CheckState = CheckState.Indeterminate And CodEspecialidade.BackColor = SystemColors.Window Then
                                    If Not String.IsNullOrEmpty(CodEspecialidade.Tag) Then
                                        ListaOT.CodEspecialidade = If(CBTipoInterventor.CheckState = CheckState.Checked, RegEspecialidade.Texto, "")
                                        ListaOT.CodFornecedor = If(CBTipoInterventor.CheckState = CheckState.Checked, "", RegFornecedor.Texto)
                                        ListaOT.Interventor = If(CBTipoInterventor.CheckState = CheckState.Checked, RegEspecialidade.Texto, RegFornecedor.Texto)
                                    Else
                                        ListaOT.CodEspecialidade = ""
                                        ListaOT.CodFornecedor = ""
                                        ListaOT.Interventor = ""
                                    End If
                                Else
                                    If OT.TipoInterventor Then
                                        ListaOT.CodEspecialidade = If(OT.CodEspecialidade <> "", OT.CodEspecialidade & " - " & OT.DscEspecialidade, "")
                                        ListaOT.CodFornecedor = ""
                                        ListaOT.Interventor = If(OT.CodEspecialidade <> "", OT.CodEspecialidade & " - " & OT.DscEspecialidade, "")
                                    Else
                                        ListaOT.CodEspecialidade = ""
                                        ListaOT.CodFornecedor = If(OT.CodFornecedor <> "", OT.CodFornecedor & " - " & OT.DscFornecedor, "")
                                        ListaOT.Interventor = If(OT.CodFornecedor <> "", OT.CodFornecedor & " - " & OT.DscFornecedor, "")
                                    End If
                                End If
                            End If

                            ' The responsible is appended to Interventor after " / ". For example,
                            ' "A1 - X" and Texto "R1 Y" give "A1 - X / R1 Y". An empty Window box
                            ' clears only CodResponsavel.
                            If CodResponsavel.BackColor = SystemColors.Window And Not String.IsNullOrEmpty(CodResponsavel.Tag) Then
                                ListaOT.CodResponsavel = RegFuncionario.Texto
                                ListaOT.Interventor &= (If(ListaOT.Interventor <> "", " / ", "") & RegFuncionario.Texto)
                            ElseIf CodResponsavel.BackColor = SystemColors.Window Then
                                ListaOT.CodResponsavel = ""
                            Else
                                If OT.CodResponsavel <> "" Then
                                    ListaOT.CodResponsavel = OT.CodResponsavel & " - " & OT.DscResponsavel
                                    ListaOT.Interventor &= (If(ListaOT.Interventor <> "", " / ", "") & OT.CodResponsavel & " - " & OT.DscResponsavel)
                                End If
                            End If

                            ' Refreshes the grid row with the changed properties.
                            ListViewObj.UpdateObject(ListaOT)
                        End With
                    End If
                End If
            Next

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Opens the shared picker, pre-positioned on the current code. Only a confirmed choice
    ''' replaces Tag and reloads.
    ''' </summary>
    Public Sub SeleccionarEspecialidade()
        With Principal.SelEspecialidade
            .Parametrização = False
            If CodEspecialidade.Tag <> "" Then .Nível1 = CodEspecialidade.Tag
            If .ShowDialog() = DialogResult.OK Then
                CodEspecialidade.Tag = .TVParam.SelectedNode.Tag
                CarregarEspecialidade()
            End If
        End With
    End Sub

    Public Sub SeleccionarFornecedor()
        With Principal.SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False
            If CodEspecialidade.Tag <> "" Then .Item = CodEspecialidade.Tag
            If .ShowDialog() = DialogResult.OK Then
                ' Reloads only when the picked supplier differs from the cached one.
                If RegFornecedor.CodFornecedor <> .LVParam.SelectedItems(0).Text Then
                    CodEspecialidade.Tag = .LVParam.SelectedItems(0).Text
                    CarregarFornecedor()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Unlike the other pickers, this one is not pre-positioned on the current code.
    ''' </summary>
    Public Sub SeleccionarResponsavel()
        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            If .ShowDialog() = DialogResult.OK Then
                CodResponsavel.Tag = .LVParam.SelectedItems(0).Text
                CarregarResponsavel()
            End If
        End With
    End Sub

    ''' <summary>
    ''' A field counts as mandatory when its label is brown, which is the styling set from OTParam
    ''' by VerificarEquipaExecucao, the Carregar methods and the clear handlers. An empty text, or
    ''' the text "&lt;--&gt;", then fails the check.
    ''' </summary>
    Function ValidarDados() As Boolean
        If Especialidade.ForeColor = Color.Brown AndAlso (String.IsNullOrEmpty(CodEspecialidade.Text.Trim) Or CodEspecialidade.Text.Trim = "<-->") Then
            MsgBox(Funcoes.LoadString("F0313"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CodEspecialidade.Focus()
            Return False
        End If

        If Responsavel.ForeColor = Color.Brown AndAlso (String.IsNullOrEmpty(CodResponsavel.Text.Trim) Or CodResponsavel.Text.Trim = "<-->") Then
            MsgBox(Funcoes.LoadString("F2095"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CodResponsavel.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the specialty and supplier area for the current state. Because each type has its
    ''' own cache, switching between checked and unchecked restores the code last loaded for that
    ''' type.
    ''' </summary>
    Public Sub VerificarEquipaExecucao()
        If CBTipoInterventor.CheckState = CheckState.Checked Then ' Equipa de Execução Interna
            CBTipoInterventor.Text = Funcoes.LoadString("F0981")

            ' The mandatory styling depends on Alterar, so it is not applied during AbrirOTS.
            Especialidade.Font = New Font(Especialidade.Font.Name, Especialidade.Font.Size, If(Alterar And OTParam.EspecialidadeObrigatoria, FontStyle.Bold, FontStyle.Regular))
            Especialidade.ForeColor = If(Alterar And OTParam.EspecialidadeObrigatoria, Color.Brown, SystemColors.ControlText)
            Especialidade.Enabled = True
            Especialidade.Text = Funcoes.LoadString("F0273")

            CodEspecialidade.Enabled = True
            CodEspecialidade.Tag = If(Not String.IsNullOrEmpty(RegEspecialidade.CodEspecialidade), RegEspecialidade.CodEspecialidade, "")
            CodEspecialidade.Text = If(Not String.IsNullOrEmpty(RegEspecialidade.Texto), RegEspecialidade.Texto.ToUpper, "")
            ' Specialty codes allow 20 characters here. The unchecked branch limits supplier codes
            ' to 10.
            CodEspecialidade.MaxLength = 20

            LimparEspecialidade.Enabled = True
        ElseIf CBTipoInterventor.CheckState = CheckState.Indeterminate Then
            ' The caption counts rows of each type, so the user can see the mix that GravarOTS
            ' will keep row by row.
            CBTipoInterventor.Text = OTS.Where(Function(X) X.TipoInterventor = True).Count & " " & Funcoes.LoadString("F0981") & " / " & OTS.Where(Function(X) X.TipoInterventor = False).Count & " " & Funcoes.LoadString("F0982")

            ' In the mixed state the code box, its label and the clear link are disabled, so no
            ' specialty or supplier can be applied to all rows.
            Especialidade.Enabled = False

            CodEspecialidade.Enabled = False

            LimparEspecialidade.Enabled = False
        ElseIf CBTipoInterventor.CheckState = CheckState.Unchecked Then 'Equipa de Execução Externa ("FlgIntExt")
            CBTipoInterventor.Text = Funcoes.LoadString("F0982")

            Especialidade.Font = New Font(Especialidade.Font.Name, Especialidade.Font.Size, FontStyle.Regular)
            Especialidade.ForeColor = SystemColors.ControlText
            Especialidade.Enabled = True
            Especialidade.Text = Funcoes.LoadString("F0013")

            CodEspecialidade.Enabled = True
            CodEspecialidade.Tag = If(Not String.IsNullOrEmpty(RegFornecedor.CodFornecedor), RegFornecedor.CodFornecedor, "")
            CodEspecialidade.Text = If(Not String.IsNullOrEmpty(RegFornecedor.Texto), RegFornecedor.Texto.ToUpper, "")
            CodEspecialidade.MaxLength = 10

            LimparEspecialidade.Enabled = True
        End If
    End Sub

End Class
