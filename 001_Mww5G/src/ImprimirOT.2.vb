' Lets the user pick one of many work-order reports and send it to the screen or the printer. On
' load it captions the controls from resource keys and refills seven option combos, keeping each
' combo's earlier selection. Opening or changing a combo checks the option it belongs to and
' clears Descritivo, the free text the user may enter through Texto. OK_Click reads the checked
' options and each combo's SelectedIndex to call the matching print routine. FiltroOTSeleccionadas
' turns the work orders selected in whichever list opened the dialog, named by Tag, into a filter
' clause.
Imports Microsoft.VisualBasic.PowerPacks
Imports ObsaRen
Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

    Private Sub ImprimirOT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Índice As Integer

        ' Both shared helpers receive the product code from Principal here, before any LoadString
        ' call below.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            ' Every caption comes from a resource key; the trailing colon is appended only to the
            ' options that are paired with a combo.
            Me.Text = .LoadString("F0922")
            GBRelatório.Text = .LoadString("F0070")
            Opcao3.Text = .LoadString("F0078")
            Opcao4.Text = .LoadString("F0973") & ":"
            Opcao5.Text = .LoadString("F1821") & ":"
            Opcao6.Text = .LoadString("F1822") & ":"
            Opcao7.Text = .LoadString("F0224") & ":"
            Opcao8.Text = .LoadString("F2270") & ":"
            Opcao9.Text = .LoadString("F3423") & ":"
            Opcao10.Text = .LoadString("F1800")
            Opcao11.Text = .LoadString("F0079")
            Opcao12.Text = .LoadString("F0923") & ":"
            Texto.Text = .LoadString("F0071")
            GBListagem.Text = .LoadString("F0072")
            ParaEcrã.Text = .LoadString("F0073")
            ParaImpressora.Text = .LoadString("F0074")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")

        End With

        ' Removes every occurrence of the marker ///<-->/// from the shared Condição string each
        ' time the form loads.
        Condição = Condição.Replace("///<-->///", "")

        ' Keeps the SelectedValueChanged handlers idle while the combos are refilled; otherwise
        ' each SelectedIndex assignment below would check its option in turn, and Opcao12, set
        ' last through CBGrupo, would end up checked whatever the user had chosen.
        Alterar = False

        ' Índice keeps the earlier choice when the combo already holds items, so reloading the
        ' form restores it; on an empty combo it starts at 0. Item order must match the Case
        ' numbers in OK_Click, e.g. index 3 calls ImprimirOTHH.
        With CBOT
            Índice = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funções.LoadString("F1809"))
            .Items.Add(Funções.LoadString("F1866"))
            .Items.Add(Funções.LoadString("F1810"))
            .Items.Add(Funções.LoadString("F1811"))
            .Items.Add(Funções.LoadString("F1812"))
            .Items.Add(Funções.LoadString("F1813"))
            .Items.Add(Funções.LoadString("F1814"))
            .Items.Add(Funções.LoadString("F1815"))
            .Items.Add(Funções.LoadString("F1816"))
            .Items.Add(Funções.LoadString("F1817"))
            .Items.Add(Funções.LoadString("F1818"))
            .SelectedIndex = Índice
        End With

        ' Same pattern as CBOT; index n here calls the routine at Case n of the CBRelatorio block
        ' in OK_Click, e.g. 4 calls ImprimirRelHHFuncionário.
        With CBRelatorio
            Índice = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funções.LoadString("F1819"))
            .Items.Add(Funções.LoadString("F1866"))
            .Items.Add(Funções.LoadString("F1820"))
            .Items.Add(Funções.LoadString("F1811"))
            .Items.Add(Funções.LoadString("F1826"))
            .Items.Add(Funções.LoadString("F1813"))
            .Items.Add(Funções.LoadString("F1814"))
            .Items.Add(Funções.LoadString("F1815"))
            .Items.Add(Funções.LoadString("F1816"))
            .Items.Add(Funções.LoadString("F1817"))
            .Items.Add(Funções.LoadString("F1818"))
            .SelectedIndex = Índice
        End With

        ' Defaults to index 4, the last item, which OK_Click maps to ImprimirDesviosCustos.
        With CBDesvios
            Índice = If(.Items.Count <> 0, .SelectedIndex, 4)
            .Items.Clear()
            .Items.Add(Funções.LoadString("F4062"))
            .Items.Add(Funções.LoadString("F0279"))
            .Items.Add(Funções.LoadString("F0198"))
            .Items.Add(Funções.LoadString("F0286"))
            .Items.Add(Funções.LoadString("F0577"))
            .SelectedIndex = Índice
        End With

        ' Index 0 calls ImprimirDocumentosPlaneados and index 1 calls
        ' ImprimirDocumentosRealizados.
        With CBDocumentos
            Índice = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0303"))
            .Items.Add(Funções.LoadString("F0996"))
            .SelectedIndex = Índice
        End With

        With CBRelTrabalhos
            Índice = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            ' The first label depends on Principal.Produto, but its position stays 0, so it still
            ' calls ImprimirRelTrabObjecto.
            .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
            .Items.Add(Funções.LoadString("F0528"))
            .Items.Add(Funções.LoadString("F0141"))
            .Items.Add(Funções.LoadString("F0053"))
            .Items.Add(Funções.LoadString("F0276"))
            .SelectedIndex = Índice
        End With

        ' Same four leading items as CBRelTrabalhos without the fifth; OK_Click has Cases 0 to 3
        ' for this combo.
        With CBProjFactura
            Índice = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
            .Items.Add(Funções.LoadString("F0528"))
            .Items.Add(Funções.LoadString("F0141"))
            .Items.Add(Funções.LoadString("F0053"))
            .SelectedIndex = Índice
        End With

        ' Defaults to index 1, which OK_Click maps to ImprimirListDetalhadaObjecto; index 0 calls
        ' ImprimirListDetalhadaEstadoOT.
        With CBGrupo
            Índice = If(.Items.Count <> 0, .SelectedIndex, 1)
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0416"))
            .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
            .Items.Add(Funções.LoadString("F4092"))
            .Items.Add(Funções.LoadString("F0528"))
            .Items.Add(Funções.LoadString("F0141"))
            .Items.Add(Funções.LoadString("F0053"))
            .Items.Add(Funções.LoadString("F0276"))
            .Items.Add(Funções.LoadString("F0273"))
            .Items.Add(Funções.LoadString("F0013"))
            .Items.Add(Funções.LoadString("F0908"))
            .Items.Add(Funções.LoadString("F2339"))
            .SelectedIndex = Índice
        End With

        ' From here on, combo changes check their option and clear Descritivo; the text is also
        ' reset now so no earlier description carries into this session.
        Alterar = True
        Descritivo = ""
        OK.Select()

    End Sub
    ''' <summary>
    ''' Setting DialogResult closes the modal form and returns Cancel to the caller without
    ''' printing.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Opening the list already selects its option, even if the user keeps the same item, which
    ''' raises no SelectedValueChanged.
    ''' </summary>
    Private Sub CBDesvios_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBDesvios.DropDown
        Opcao6.Checked = True
    End Sub
    ''' <summary>
    ''' Guarded by Alterar so the refill in Load does not trigger it; a new choice discards any
    ''' description typed for the previous one.
    ''' </summary>
    Private Sub CBDesvios_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBDesvios.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            Opcao6.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' The pairs below repeat the same pattern: CBDocumentos goes with Opcao7, CBGrupo with
    ''' Opcao12, CBProjFactura with Opcao9, CBRelatorio with Opcao5, CBRelTrabalhos with Opcao8 and
    ''' CBOT with Opcao4.
    ''' </summary>
    Private Sub CBDocumentos_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBDocumentos.DropDown
        Opcao7.Checked = True
    End Sub
    Private Sub CBDocumentos_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBDocumentos.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            Opcao7.Checked = True
        End If
    End Sub
    Private Sub CBGrupo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBGrupo.DropDown
        Opcao12.Checked = True
    End Sub
    Private Sub CBGrupo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBGrupo.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            Opcao12.Checked = True
        End If
    End Sub
    Private Sub CBProjFactura_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBProjFactura.DropDown
        Opcao9.Checked = True
    End Sub
    Private Sub CBProjFactura_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBProjFactura.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            Opcao9.Checked = True
        End If
    End Sub
    Private Sub CBRelatorio_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBRelatorio.DropDown
        Opcao5.Checked = True
    End Sub
    Private Sub CBRelatorio_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBRelatorio.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            Opcao5.Checked = True
        End If
    End Sub
    Private Sub CBRelTrabalhos_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBRelTrabalhos.DropDown
        Opcao8.Checked = True
    End Sub
    Private Sub CBRelTrabalhos_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBRelTrabalhos.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            Opcao8.Checked = True
        End If
    End Sub
    Private Sub CBOT_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBOT.DropDown
        Opcao4.Checked = True
    End Sub
    Private Sub CBOT_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBOT.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            Opcao4.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Each option is tested on its own. Where it has a combo, the combo's SelectedIndex picks the
    ''' print routine; an index with no Case, such as -1, prints nothing.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        ' The wait cursor and the disabled OK button last for the length of the print calls, so a
        ' second click cannot start another run; both are restored at the end.
        Cursor = Cursors.WaitCursor
        OK.Enabled = False

        If Opcao3.Checked Then ImprimirOTFicha()
        If Opcao4.Checked Then
            Select Case CBOT.SelectedIndex
                Case 0 : ImprimirOTCompleta()
                Case 1 : ImprimirOTIntervenção()
                Case 2 : ImprimirOTTelegráfica()
                Case 3 : ImprimirOTHH()
                Case 4 : ImprimirOTHHFunção()
                Case 5 : ImprimirOTMateriais()
                Case 6 : ImprimirOTMateriaisArtigo()
                Case 7 : ImprimirOTOutros()
                Case 8 : ImprimirOTOutrosFornecedor()
                Case 9 : ImprimirOTCustos()
                Case 10 : ImprimirOTCustosRubrica()
            End Select
        End If
        If Opcao5.Checked Then
            Select Case CBRelatorio.SelectedIndex
                Case 0 : ImprimirRelCompleto()
                Case 1 : ImprimirRelIntervenção()
                Case 2 : ImprimirRelTelegráfico()
                Case 3 : ImprimirRelHH()
                Case 4 : ImprimirRelHHFuncionário()
                Case 5 : ImprimirRelMateriais()
                Case 6 : ImprimirRelMateriaisArtigo()
                Case 7 : ImprimirRelOutros()
                Case 8 : ImprimirRelOutrosFornecedor()
                Case 9 : ImprimirRelCustos()
                Case 10 : ImprimirRelCustosRubrica()
            End Select
        End If
        If Opcao6.Checked Then
            Select Case CBDesvios.SelectedIndex
                Case 0 : ImprimirDesviosProgramado()
                Case 1 : ImprimirDesviosCalendario()
                Case 2 : ImprimirDesviosRegisto()
                Case 3 : ImprimirDesviosHH()
                Case 4 : ImprimirDesviosCustos()
            End Select
        End If
        If Opcao7.Checked Then
            Select Case CBDocumentos.SelectedIndex
                Case 0 : ImprimirDocumentosPlaneados()
                Case 1 : ImprimirDocumentosRealizados()
            End Select
        End If
        If Opcao8.Checked Then
            Select Case CBRelTrabalhos.SelectedIndex
                Case 0 : ImprimirRelTrabObjecto()
                Case 1 : ImprimirRelTrabSistema()
                Case 2 : ImprimirRelTrabCenCusto()
                Case 3 : ImprimirRelTrabCliente()
                Case 4 : ImprimirRelTrabTipoTrabalho()
            End Select
        End If
        If Opcao9.Checked Then
            Select Case CBProjFactura.SelectedIndex
                Case 0 : ImprimirProjFacturaObjecto()
                Case 1 : ImprimirProjFacturaSistema()
                Case 2 : ImprimirProjFacturaCentCusto()
                Case 3 : ImprimirProjFacturaCliente()
            End Select
        End If
        If Opcao10.Checked Then ImprimirOTEtiqueta()
        If Opcao11.Checked Then ImprimirListSimplesOT()
        If Opcao12.Checked Then
            Select Case CBGrupo.SelectedIndex
                Case 0 : ImprimirListDetalhadaEstadoOT()
                Case 1 : ImprimirListDetalhadaObjecto()
                Case 2 : ImprimirListDetalhadaLocalizacao()
                Case 3 : ImprimirListDetalhadaSistema()
                Case 4 : ImprimirListDetalhadaCenCusto()
                Case 5 : ImprimirListDetalhadaCliente()
                Case 6 : ImprimirListDetalhadaTipoTrabalho()
                Case 7 : ImprimirListDetalhadaFunção()
                Case 8 : ImprimirListDetalhadaFornecedor()
                Case 9 : ImprimirListDetalhadaResponsável()
                Case 10 : ImprimirListDetalhadaMotTrabPendente()
            End Select
        End If

        OK.Enabled = True
        Cursor = Cursors.Default
        ' When Propriedades.FecharRelatorios is set, the dialog closes after printing with Cancel
        ' as its result; otherwise it stays open for another report.
        If Propriedades.FecharRelatorios Then DialogResult = DialogResult.Cancel

    End Sub
    ''' <summary>
    ''' One handler serves all ten options, and any change clears Descritivo. The documents option
    ''' (Opcao7) can only go to the printer, so the screen choice is disabled and the printer
    ''' forced; the other options re-enable the screen choice but leave the current destination as
    ''' it is.
    ''' </summary>
    Private Sub Opcao3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opcao3.CheckedChanged, Opcao4.CheckedChanged, Opcao5.CheckedChanged, Opcao6.CheckedChanged, Opcao7.CheckedChanged, Opcao8.CheckedChanged, Opcao9.CheckedChanged, Opcao10.CheckedChanged, Opcao11.CheckedChanged, Opcao12.CheckedChanged

        Descritivo = ""
        If Opcao7.Checked Then
            ParaEcrã.Enabled = False
            ParaImpressora.Checked = True
        Else
            ParaEcrã.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Builds the prompt from the checked option's caption plus its combo text; later Ifs overwrite
    ''' earlier ones, so the last checked option wins. The answer is kept in Descritivo until the
    ''' next option or combo change clears it.
    ''' </summary>
    Private Sub Texto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Texto.Click

        Dim Texto As String = String.Empty
        If Opcao3.Checked Then Texto = Opcao3.Text
        If Opcao4.Checked Then Texto = Opcao4.Text & " " & CBOT.Text
        If Opcao5.Checked Then Texto = Opcao5.Text & " " & CBRelatorio.Text
        If Opcao6.Checked Then Texto = Opcao6.Text & " " & CBDesvios.Text
        If Opcao7.Checked Then Texto = Opcao7.Text & " " & CBDocumentos.Text
        If Opcao8.Checked Then Texto = Opcao8.Text & " " & CBRelTrabalhos.Text
        If Opcao9.Checked Then Texto = Opcao9.Text & " " & CBProjFactura.Text
        If Opcao10.Checked Then Texto = Opcao10.Text
        If Opcao11.Checked Then Texto = Opcao11.Text
        If Opcao12.Checked Then Texto = Opcao12.Text & " " & CBGrupo.Text

        Descritivo = InputBox(Texto, Funções.LoadString("F0083"))

    End Sub

    ''' <summary>
    ''' Builds an extra selection clause limited to the work-order codes selected in the list that
    ''' opened this form, chosen by Me.Tag, with single quotes doubled so each code stays inside its
    ''' literal. Example: codes A1 and B'2 give AND ({Calibra.CodOrdClb} = 'A1' OR
    ''' {Calibra.CodOrdClb} = 'B''2') followed by a space.
    ''' </summary>
    Private Function FiltroOTSeleccionadas() As String

        ' With no match for Tag, or no selected items, nothing is added and the result is AND ()
        ' followed by a space.
        Dim Filtro = "AND ("

        If Me.Tag = "Parque" Then
            Dim Item As ListViewItem
            For Each Item In OT.ListView.SelectedItems
                ' The OR prefix is skipped only while Filtro still equals its opening text, which
                ' is true just for the first code; the code is read from the second column.
                Filtro = Filtro & If(Filtro = "AND (", "", "OR ") & "{Calibra.CodOrdClb} = '" & Replace(Item.SubItems(1).Text, "'", "''") & "' "
            Next
        ElseIf Me.Tag = "HistOT" Then
            Dim Item As ListViewItem
            For Each Item In HistOT.ListView.SelectedItems
                Filtro = Filtro & If(Filtro = "AND (", "", "OR ") & "{Calibra.CodOrdClb} = '" & Replace(Item.SubItems(1).Text, "'", "''") & "' "
            Next
        ElseIf Me.Tag = "Pedidos" Then
            Dim Item As ListViewItem
            ' Here the code comes from the item's own text, which is the first column.
            For Each Item In EstadoPedido.LVOT1.SelectedItems
                Filtro = Filtro & If(Filtro = "AND (", "", "OR ") & "{Calibra.CodOrdClb} = '" & Replace(Item.Text, "'", "''") & "' "
            Next
        ElseIf Me.Tag = "Trabalhos" Then
            ' This source is a typed object list, so the code comes from each object's Codigo
            ' property.
            For Each myOT In Principal.ListViewObj.SelectedObjects.Cast(Of PrincipalOTObjListView)()
                Filtro = Filtro & If(Filtro = "AND (", "", "OR ") & "{Calibra.CodOrdClb} = '" & Replace(myOT.Codigo, "'", "''") & "' "
            Next
        End If

        ' Função devolve filtro ajustado
        Return Filtro.Trim & ") "

    End Function

End Class

#Region "History"

' 22-02-2011 - apresenta lista de documentos

#End Region
