' Drives a report-selection form: the OK handler validates the input, then for each checked report
' option loads data by the field chosen in that option's combo box and calls the matching report
' routine. The CheckedChanged handler enables or disables the filter controls for the chosen
' report family. The click handlers open selectors and then move focus to the code field. The
' level helpers count dot-separated segments in code tables to fill level combo boxes.
' CarregarCentroCusto(code, level) walks the parent chain held in DSCenCusto, so
' CarregarCentrosCusto must fill that dataset first.
Imports ObsaRen
Imports System.Drawing

Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' Nothing happens when validation fails: the cursor, the OK button and the dialog result
        ' stay as they are.
        If ValidarDados() Then
            ' The wait cursor and the disabled OK button mark the whole generation run and are
            ' restored only after all four blocks below have run.
            Me.Cursor = Cursors.WaitCursor
            OK.Enabled = False

            ' Each combo box index maps to a field name for the loader and a report routine, so
            ' the order of the combo items must match these Case numbers. An index with no Case,
            ' such as -1 when nothing is selected, runs nothing for that option.
            If OpPed.Checked Then
                Select Case CBPed.SelectedIndex
                    Case 0
                        CarregarPedidos("CodFunCnr")
                        RelPedFuncionario()
                    Case 1
                        CarregarPedidos("PriPedTrb")
                        RelPedGrauUrgencia()
                    Case 2
                        CarregarPedidos("CodObjeto")
                        RelPedObjectos()
                    Case 3
                        CarregarPedidos("CodSistem")
                        RelPedSistema()
                    Case 4
                        CarregarPedidos("CodCenCst")
                        RelPedCentroCusto()
                    Case 5
                        CarregarPedidos("CodCliNte")
                        RelPedCliente()
                    Case 6
                        CarregarPedidos("GraSatSis")
                        RelPedGrauSatisfSistema()
                    Case 7
                        CarregarPedidos("GraSatCen")
                        RelPedGrauSatisfCenCusto()
                    Case 8
                        CarregarPedidos("GraSatCli")
                        RelPedGrauSatisfCliente()
                End Select
            End If
            ' The four option checks are separate Ifs rather than ElseIf, so every checked option
            ' in turn loads and runs its report.
            If OpOT.Checked Then
                Select Case CBOT.SelectedIndex
                    Case 0
                        CarregarOTS("CodTipTrb")
                        RelOTTipoTrabalho()
                    Case 1
                        CarregarOTS("CodTipObj")
                        RelOTTipoObjecto()
                    Case 2
                        CarregarOTS("CodObjeto")
                        RelOTObjectos()
                    Case 3
                        CarregarOTS("CodSistem")
                        RelOTSistema()

                    Case 4
                        CarregarOTS("CodCenCst")
                        RelOTCentroCusto()
                    Case 5
                        CarregarOTS("CodCliNte")
                        RelOTCliente()
                    Case 6
                        CarregarOTS("CodForNcd")
                        RelOTFornecedor()
                    Case 7
                        CarregarOTS("CodFunCnr")
                        RelOTResponsavel()
                    Case 8
                        CarregarOTS("CodOrgao_")
                        RelOTOrgao()
                    Case 9
                        CarregarOTS("CodSintom")
                        RelOTSintoma()
                    Case 10
                        CarregarOTS("CodCausa_")
                        RelOTCausa()
                End Select

            End If
            ' Cost reports pass a single field name, or two joined by a slash for the combined
            ' cost-centre and work-type grouping at index 5.
            If OpCustos.Checked Then
                Select Case CBCustos.SelectedIndex
                    Case 0
                        CarregarCustos("CodTipTrb")
                        RelCustosTipoTrabalho()
                    Case 1
                        CarregarCustos("CodOrdClb")
                        RelCustosOT()
                    Case 2
                        CarregarCustos("CodObjeto")
                        RelCustosObjecto()
                    Case 3
                        CarregarCustos("CodSistem")
                        RelCustosSistema()
                    Case 4
                        CarregarCustos("CodCenCst")
                        RelCustosCentroCusto()
                    Case 5
                        CarregarCustos("CodCenCst/CodTipTrb")
                        RelCustosCentroCustoTipoTrabalho()
                    Case 6
                        CarregarCustos("CodCliNte")
                        RelCustosCliente()
                    Case 7
                        CarregarCustos("CodConta_")
                        RelCustosRubrica()
                    Case 8
                        CarregarCustos("CodCausa_")
                        RelCustosCausa()
                End Select

            End If
            ' Hours reports pair two fields at indexes 5 and 8, using the same slash-joined form
            ' as the cost reports.
            If OpHoras.Checked Then
                Select Case CBHoras.SelectedIndex
                    Case 0
                        CarregarHoras("CodTipTrb")
                        RelHorasTipoTrabalho()
                    Case 1
                        CarregarHoras("CodOrdClb")
                        RelHorasOT()
                    Case 2
                        CarregarHoras("CodEspCld")
                        RelHorasEspecialidade()
                    Case 3
                        CarregarHoras("CodFunCnr")
                        RelHorasFuncionario()
                    Case 4
                        CarregarHoras("CodObjeto")
                        RelHorasObjecto()
                    Case 5
                        CarregarHoras("CodObjeto/CodTipTrb")
                        RelHorasObjectoTipoTrabalho()
                    Case 6
                        CarregarHoras("CodSistem")
                        RelHorasSistema()
                    Case 7
                        CarregarHoras("CodCenCst")
                        RelHorasCentroCusto()
                    Case 8
                        CarregarHoras("CodCenCst/CodTipTrb")
                        RelHorasCentroCustoTipoTrabalho()
                    Case 9
                        CarregarHoras("CodCliNte")
                        RelHorasCliente()
                    Case 10
                        CarregarHoras("CodConta_")
                        RelHorasRubrica()
                End Select

            End If

            OK.Enabled = True
            Me.Cursor = Cursors.Default

            ' Setting DialogResult on a form shown modally closes it, so this setting decides
            ' whether the form closes after the reports run.
            If Propriedades.FecharRelatorios Then
                Me.DialogResult = DialogResult.Cancel
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four option buttons, so it runs both for the button being unchecked
    ''' and for the one becoming checked. Because of this it reads the current state instead of
    ''' using the sender.
    ''' </summary>
    Private Sub OpCustos_CheckedChanged(sender As Object, e As EventArgs) Handles OpCustos.CheckedChanged, OpHoras.CheckedChanged, OpPed.CheckedChanged, OpOT.CheckedChanged

        ' The custom description is cleared so a title typed for one report family is not carried
        ' into another.
        Descritivo = ""

        If OpPed.Checked Then
            Sistema.Enabled = True
            CodSistema.Enabled = True
            CenCusto.Enabled = True
            CodCenCusto.Enabled = True
            ' The account (Rubrica) filter and its level combo are enabled only in the costs
            ' branch below.
            Rubrica.Enabled = False
            CodRubrica.Enabled = False
            CBNVRubricas.Enabled = False
            ' Order requests are the only family without a work-type filter.
            TipoTrabalho.Enabled = False
            CodTipoTrabalho.Enabled = False
            TipoObjecto.Enabled = True
            CodTipoObjecto.Enabled = True
            CBGrafico.Enabled = True
        ElseIf OpOT.Checked Then
            Sistema.Enabled = True
            CodSistema.Enabled = True
            CenCusto.Enabled = True
            CodCenCusto.Enabled = True
            Rubrica.Enabled = False
            CodRubrica.Enabled = False
            CBNVRubricas.Enabled = False
            TipoTrabalho.Enabled = True
            CodTipoTrabalho.Enabled = True
            TipoObjecto.Enabled = True
            CodTipoObjecto.Enabled = True

            ' With the OT grouping at index 6 (CodForNcd) and no object type chosen, the chart is
            ' both unchecked and disabled. This test only runs when an option button changes
            ' state.
            If CBOT.SelectedIndex = 6 And CodTipoObjecto.Tag = "" Then
                CBGrafico.Checked = False
                CBGrafico.Enabled = False
            Else
                CBGrafico.Enabled = True
            End If

        ElseIf OpCustos.Checked Then
            Sistema.Enabled = True
            CodSistema.Enabled = True
            CenCusto.Enabled = True
            CodCenCusto.Enabled = True
            Rubrica.Enabled = True
            CodRubrica.Enabled = True
            CBNVRubricas.Enabled = True
            TipoTrabalho.Enabled = True
            CodTipoTrabalho.Enabled = True
            TipoObjecto.Enabled = True
            CodTipoObjecto.Enabled = True
            CBGrafico.Enabled = True
        ElseIf OpHoras.Checked Then
            Sistema.Enabled = True
            CodSistema.Enabled = True
            CenCusto.Enabled = True
            CodCenCusto.Enabled = True
            Rubrica.Enabled = False
            CodRubrica.Enabled = False
            CBNVRubricas.Enabled = False
            TipoTrabalho.Enabled = True
            CodTipoTrabalho.Enabled = True
            TipoObjecto.Enabled = True
            CodTipoObjecto.Enabled = True

            ' Hours grouped at index 3 (CodFunCnr) never allow a chart, so the checkbox is forced
            ' off before it is disabled.
            If CBHoras.SelectedIndex = 3 Then
                CBGrafico.Checked = False
                CBGrafico.Enabled = False
            Else
                CBGrafico.Enabled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Each selector handler runs the matching Seleccionar routine and then focuses the code box,
    ''' so the user can keep typing there.
    ''' </summary>
    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click

        SeleccionarRubrica()
        CodRubrica.Focus()

    End Sub

    Private Sub Sistema_Click(sender As Object, e As EventArgs) Handles Sistema.Click

        SeleccionarSistema()
        CodSistema.Focus()

    End Sub

    ''' <summary>
    ''' The prompt combines the checked option's label with its chosen grouping, for example an
    ''' option caption, " - " and the combo text.
    ''' </summary>
    Private Sub Texto_Click(sender As Object, e As EventArgs) Handles Texto.Click

        Dim T As String = String.Empty

        If OpPed.Checked Then
            T = OpPed.Text & " - " & CBPed.Text
        ElseIf OpOT.Checked Then
            T = OpOT.Text & " - " & CBOT.Text
        ElseIf OpCustos.Checked Then
            T = OpCustos.Text & " - " & CBCustos.Text
        ElseIf OpHoras.Checked Then
            T = OpHoras.Text & " - " & CBHoras.Text
        End If

        ' InputBox returns an empty string on Cancel, so cancelling clears any previously entered
        ' description.
        Descritivo = InputBox(T, Funções.LoadString("F0083"))

    End Sub

    Private Sub TipoObjecto_Click(sender As Object, e As EventArgs) Handles TipoObjecto.Click

        SeleccionarTipoObjecto()
        CodTipoObjecto.Focus()

    End Sub

    Private Sub TipoTrabalho_Click(sender As Object, e As EventArgs) Handles TipoTrabalho.Click

        SeleccionarTipoTrabalho()
        CodTipoTrabalho.Focus()

    End Sub

    ''' <summary>
    ''' Each stored id of -1 means no report of that family was generated. Otherwise the rows tagged
    ''' with that id in UltRegTrb are deleted from the family's report table.
    ''' </summary>
    Public Sub ApagarRelatorios()

        If CodIntRelPedidos <> -1 Then Funções.BDDelete("DELETE FROM RelPTS WHERE UltRegTrb = " & CodIntRelPedidos)
        If CodIntRelOT <> -1 Then Funções.BDDelete("DELETE FROM RelCalibra WHERE UltRegTrb = " & CodIntRelOT)
        If CodIntRelCustos <> -1 Then Funções.BDDelete("DELETE FROM RelCadap WHERE UltRegTrb = " & CodIntRelCustos)
        If CodIntRelHoras <> -1 Then Funções.BDDelete("DELETE FROM RelCadapHH WHERE UltRegTrb = " & CodIntRelHoras)

    End Sub

    ''' <summary>
    ''' The level count is the largest number of dot-separated segments in any code. For example,
    ''' "01.02.03" has two dots, giving 3 levels and the combo items "", "01", "02", "03".
    ''' </summary>
    Public Sub CalcularNivelCenCusto()

        Dim Sql As String = String.Empty
        Dim Ctr As Integer = 0
        ' Starting at 1 means an empty table still offers one level.
        Dim NrNiveis As Integer = 1

        Sql = "SELECT CodCenCst FROM Cencusto ORDER BY CodCenPai, CodCenCst"

        Using DS As DataSet = Funções.BDSelect(Sql)

            If DS.Tables.Count <> 0 Then

                ' An exception stops the scan, and the highest count reached so far is kept.
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        If Not DR.IsNull("CodCenCst") AndAlso DR("CodCenCst") <> "" Then
                            ' CountCharacter is given the escaped pattern "\.", and adding 1 turns
                            ' the number of separators into the number of segments.
                            If NrNiveis < Funções.CountCharacter(CStr(DR("CodCenCst")), "\.") + 1 Then
                                NrNiveis = Funções.CountCharacter(CStr(DR("CodCenCst")), "\.") + 1
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try

            End If

            ' The rows are cleared before the Using block disposes of the dataset.
            DS.Clear()

        End Using

        With CBNVCenCusto

            .Items.Clear()
            ' The blank first item is selected by default and means no level has been chosen.
            .Items.Add("")

            For Ctr = 1 To NrNiveis
                .Items.Add(Ctr.ToString("00"))
            Next

            .SelectedIndex = 0

        End With

    End Sub

    ''' <summary>
    ''' Uses the same segment-counting rule as the cost-centre levels, applied to the Conta codes,
    ''' to fill CBNVRubricas.
    ''' </summary>
    Public Sub CalcularNivelRubrica()

        Dim Sql As String = String.Empty
        Dim Ctr As Integer = 0
        Dim NrNiveis As Integer = 1

        Sql = "SELECT CodConta_ FROM Conta ORDER BY CodConPai, CodConta_"

        Using DS As DataSet = Funções.BDSelect(Sql)

            If DS.Tables.Count <> 0 Then

                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        If Not DR.IsNull("CodConta_") AndAlso DR("CodConta_") <> "" Then
                            If NrNiveis < Funções.CountCharacter(CStr(DR("CodConta_")), "\.") + 1 Then
                                NrNiveis = Funções.CountCharacter(CStr(DR("CodConta_")), "\.") + 1
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try

            End If

            DS.Clear()

        End Using

        With CBNVRubricas

            .Items.Clear()
            .Items.Add("")

            For Ctr = 1 To NrNiveis
                .Items.Add(Ctr.ToString("00"))
            Next

            .SelectedIndex = 0

        End With

    End Sub

    ''' <summary>
    ''' Uses the same segment-counting rule, applied to the Sistemas codes, to fill CBNVSistemas.
    ''' </summary>
    Public Sub CalcularNivelSistema()

        Dim Sql As String = String.Empty
        Dim Ctr As Integer = 0
        Dim NrNiveis As Integer = 1

        Sql = "SELECT CodSistem FROM Sistemas ORDER BY CodGraGrp, CodSistem"

        Using DS As DataSet = Funções.BDSelect(Sql)

            If DS.Tables.Count <> 0 Then

                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        If Not DR.IsNull("CodSistem") AndAlso DR("CodSistem") <> "" Then
                            If NrNiveis < Funções.CountCharacter(CStr(DR("CodSistem")), "\.") + 1 Then
                                NrNiveis = Funções.CountCharacter(CStr(DR("CodSistem")), "\.") + 1
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try

            End If

            DS.Clear()

        End Using

        With CBNVSistemas

            .Items.Clear()
            .Items.Add("")

            For Ctr = 1 To NrNiveis
                .Items.Add(Ctr.ToString("00"))
            Next

            .SelectedIndex = 0

        End With

    End Sub

    ''' <summary>
    ''' The login entity's code is used as the key when one is present; otherwise the user name is
    ''' used. The loaded cost centre is shown grey when inactive, its code is kept in Tag and its
    ''' text is shown in upper case.
    ''' </summary>
    Public Sub CarregarCentroCusto()

        Dim RCC As ObsaRen.Parametros.CentroCusto = RegCentroCusto

        If Principal.LoginEntidade.CodeText <> "" Then
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
        Else
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
        End If

        CodCenCusto.ForeColor = If(RCC.Inactivo, Color.Gray, SystemColors.WindowText)
        CodCenCusto.Tag = RCC.CodCenCusto
        CodCenCusto.Text = RCC.Texto.ToUpper

        RCC = Nothing

    End Sub

    ''' <summary>
    ''' Returns the ancestor of a cost centre at a 1-based level, counted from the root, so Nivel
    ''' must be at least 1. Example: C has parent B, B has parent A, and A has an empty parent. The
    ''' list collected is [C, B, A], which reversed is [A, B, C], so Nivel 2 returns B and Nivel 4
    ''' returns "".
    ''' </summary>
    Public Function CarregarCentroCusto(ByVal CodCenCusto As String, ByVal Nivel As Integer) As String

        Dim Valor As String = String.Empty
        Dim Niveis As New List(Of String)
        Dim DRs() As DataRow = Nothing

        If DSCenCusto.Tables.Count <> 0 Then

            Try

                ' The code itself is the first entry, so an unknown code, or an empty DSCenCusto,
                ' returns the code for Nivel 1 and "" for higher levels.
                Niveis.Add(CodCenCusto)
                ' The code goes through Funções.FixString before it is placed inside quotes in the
                ' DataTable.Select filter.
                DRs = DSCenCusto.Tables(0).Select("CodCenCst = '" & Funções.FixString(CodCenCusto) & "'")

                If DRs.Length <> 0 Then
                    ' The walk climbs one parent per pass and stops at a row whose CodCenPai is
                    ' null or empty. If a parent row is missing, the index into the empty result
                    ' raises an exception that the Catch swallows, and the levels collected so far
                    ' are kept.
                    While DRs IsNot Nothing AndAlso (Not DRs(0).IsNull("CodCenPai") AndAlso DRs(0)("CodCenPai") <> "")
                        Niveis.Add(CStr(DRs(0)("CodCenPai")))
                        DRs = DSCenCusto.Tables(0).Select("CodCenCst = '" & Funções.FixString(CStr(DRs(0)("CodCenPai"))) & "'")
                    End While
                End If

            Catch ex As Exception

            End Try

        End If

        ' After reversing, index 0 is the root, which makes Nivel count down from the top of the
        ' tree.
        Niveis.Reverse()

        If Niveis.Count >= Nivel Then Valor = Niveis.Item(Nivel - 1)

        Return Valor

    End Function

    ''' <summary>
    ''' Must run before CarregarCentroCusto(code, level), which searches only this dataset. The
    ''' existing DSCenCusto is cleared and then replaced by the newly selected one, so it must not
    ''' be Nothing when this runs.
    ''' </summary>
    Public Sub CarregarCentrosCusto()

        Dim Sql As String = String.Empty

        DSCenCusto.Clear()

        Sql = "SELECT CodCenPai, CodCenCst FROM Cencusto ORDER BY CodCenPai, CodCenCst"
        ' Rows are ordered by parent and then by code. The parent walk does not depend on this
        ' order, because each step looks its row up by code.
        DSCenCusto = Funções.BDSelect(Sql)

    End Sub

    ''' <summary>
    ''' Loads the client with the same key priority as the cost centre, but shows it in the
    ''' CodCenCusto box, with the client code in Tag and the text in upper case.
    ''' </summary>
    Public Sub CarregarCliente()

        With RegCliente

            If Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarCliente(RegCliente, Principal.Utilizador)
            End If

            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper

        End With

    End Sub

End Class
