' Toggles the collapsible notes panels for requests and preparations, puts keyboard focus back on
' the control last used in a tab, opens a work order chosen in a history list, totals planned
' against actual costs, and loads alarm limits for a reading point. Focus handling relies on each
' inner tab control's Tag holding the Name of its last focused child. TrfPreparacoes_GotFocus
' writes such a Tag, and the MouseUp and tab-change handlers read it. AbrirOT sets the record
' counter and CodOT.Tag before calling CarregarOT. CalcularCustos copies the per-tab cost fields
' into the summary, so it gives current figures only after those fields are filled.
Imports ObsaRen
Imports WindowsControl
Imports GalteTra

Partial Public Class RegOTHist
    Inherits System.Windows.Forms.Form

#Region "Variáveis Internas"
    'Global Functions, Properties and Variables
    'Local
#End Region

#Region "Variáveis Publicas"
#End Region

#Region "Designer Modifications"
#End Region

#Region " Class Definitions"


    ''' <summary>
    ''' Works as a two-state toggle keyed on the button's current image. Expanding shows the notes
    ''' panel and focuses it, while collapsing hides it and returns focus to the list. The list is
    ''' resized in both cases because its visible area changes with the split.
    ''' </summary>
    Private Sub PedidosVer_Click(sender As Object, e As EventArgs) Handles PedidosVer.Click

        'mudança da imagem
        'redimensionar o ecrã para visualização completa
        If PedidosVer.Image Is ImgExpand Then
            ' Is compares object references, so this branch runs only when the button holds the
            ' very ImgExpand instance. Any other image, including an equal copy, takes the Else
            ' branch.
            PedidosVer.Image = ImgCollapse
            SCPedidos.Panel2Collapsed = False
            ToolTip.SetToolTip(PedidosVer, Funcoes.LoadString("F4418"))
            ObsPedidos.Focus()
        Else
            PedidosVer.Image = ImgExpand
            SCPedidos.Panel2Collapsed = True
            ToolTip.SetToolTip(PedidosVer, Funcoes.LoadString("F4417"))
            LVPedidos.Select()
            LVPedidos.Focus()
        End If

        'redimensionar a listview
        Funcoes.RedimListView(LVPedidos)
    End Sub

    ''' <summary>
    ''' Same toggle as PedidosVer_Click, applied to the preparations list and its notes panel, with
    ''' its own tooltip strings.
    ''' </summary>
    Private Sub PrepVer_Click(sender As Object, e As EventArgs) Handles PrepVer.Click
        'mudança da imagem
        'redimensionar o ecrã para visualização completa
        If PrepVer.Image Is ImgExpand Then
            PrepVer.Image = ImgCollapse
            SCPreparacoes.Panel2Collapsed = False
            ToolTip.SetToolTip(PrepVer, Funcoes.LoadString("F2528"))
            ObsPreparacoes.Focus()
        Else
            PrepVer.Image = ImgExpand
            SCPreparacoes.Panel2Collapsed = True
            ToolTip.SetToolTip(PrepVer, Funcoes.LoadString("F2527"))
            LVPreparacoes.Select()
            LVPreparacoes.Focus()
        End If

        'redimensionar a listview
        Funcoes.RedimListView(LVPreparacoes)

    End Sub

    ''' <summary>
    ''' Restores focus after the splitter is dragged. An empty or unrecognised TBPedidos.Tag falls
    ''' back to the list.
    ''' </summary>
    Private Sub SCPedidos_MouseUp(sender As Object, e As MouseEventArgs) Handles SCPedidos.MouseUp
        'Colocar Foco Conforme Tabpage
        If TBPedidos.Tag = LVPedidos.Name Then
            LVPedidos.Select()
            LVPedidos.Focus()
        ElseIf TBPedidos.Tag = ObsPedidos.Name Then
            ObsPedidos.Select()
            ObsPedidos.Focus()
        Else
            LVPedidos.Select()
            LVPedidos.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Three possible targets are recorded in TBPreparacoes.Tag. Anything else falls back to the
    ''' preparations list.
    ''' </summary>
    Private Sub SCPreparacoes_MouseUp(sender As Object, e As MouseEventArgs) Handles SCPreparacoes.MouseUp
        'Colocar Foco Conforme Tabpage
        If TBPreparacoes.Tag = LVPreparacoes.Name Then
            LVPreparacoes.Select()
            LVPreparacoes.Focus()
        ElseIf TBPreparacoes.Tag = TrfPreparacoes.Name Then
            TrfPreparacoes.Select()
            TrfPreparacoes.Focus()
        ElseIf TBPreparacoes.Tag = ObsPreparacoes.Name Then
            ObsPreparacoes.Select()
            ObsPreparacoes.Focus()
        Else
            LVPreparacoes.Select()
            LVPreparacoes.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Reads the same TBPreparacoes.Tag as the preparations splitter, but here an unrecognised tag
    ''' falls back to ObsPreparacoes rather than the list.
    ''' </summary>
    Private Sub SCTarefas_MouseUp(sender As Object, e As MouseEventArgs) Handles SCTarefas.MouseUp
        'Colocar Foco Conforme Tabpage
        If TBPreparacoes.Tag = TrfPreparacoes.Name Then
            TrfPreparacoes.Select()
            TrfPreparacoes.Focus()
        ElseIf TBPreparacoes.Tag = ObsPreparacoes.Name Then
            ObsPreparacoes.Select()
            ObsPreparacoes.Focus()
        Else
            ObsPreparacoes.Select()
            ObsPreparacoes.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Each handled tab index maps to the inner tab control whose Tag picks the focus target. For
    ''' indexes 6, 7, 8, 11 and 12 there is no Else, so a Tag matching neither list leaves focus
    ''' where it is. Indexes not listed here are ignored.
    ''' </summary>
    Private Sub TB1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TB1.SelectedIndexChanged
        'Colocar Foco Conforme Tabpage
        If TB1.SelectedIndex = 2 Then
            If TBPedidos.Tag = LVPedidos.Name Then
                LVPedidos.Select()
                LVPedidos.Focus()
            ElseIf TBPedidos.Tag = ObsPedidos.Name Then
                ObsPedidos.Select()
                ObsPedidos.Focus()
            Else
                LVPedidos.Select()
                LVPedidos.Focus()
            End If
        ElseIf TB1.SelectedIndex = 5 Then
            If TBPreparacoes.Tag = LVPreparacoes.Name Then
                LVPreparacoes.Focus()
                LVPreparacoes.Select()
            ElseIf TBPreparacoes.Tag = TrfPreparacoes.Name Then
                TrfPreparacoes.Focus()
                TrfPreparacoes.Select()
            ElseIf TBPreparacoes.Tag = ObsPreparacoes.Name Then
                ObsPreparacoes.Select()
                ObsPreparacoes.Focus()
            Else
                LVPreparacoes.Focus()
                LVPreparacoes.Select()
            End If
        ElseIf TB1.SelectedIndex = 6 Then
            'Mão de obra
            If TBMaoObra.Tag = LVPMaoObra.Name Then
                LVPMaoObra.Focus()
                LVPMaoObra.Select()
            ElseIf TBMaoObra.Tag = LVRMaoObra.Name Then
                LVRMaoObra.Focus()
                LVRMaoObra.Select()
            End If
        ElseIf TB1.SelectedIndex = 7 Then
            If TBMateriais.Tag = LVPMateriais.Name Then
                LVPMateriais.Focus()
                LVPMateriais.Select()
            ElseIf TBMateriais.Tag = LVRMateriais.Name Then
                LVRMateriais.Focus()
                LVRMateriais.Select()
            End If
        ElseIf TB1.SelectedIndex = 8 Then
            If TBOutros.Tag = LVPOutros.Name Then
                LVPOutros.Focus()
                LVPOutros.Select()
            ElseIf TBOutros.Tag = LVROutros.Name Then
                LVROutros.Focus()
                LVROutros.Select()
            End If
        ElseIf TB1.SelectedIndex = 10 Then
            LVPontosLeitura.Focus()
            LVPontosLeitura.Select()
        ElseIf TB1.SelectedIndex = 11 Then
            If TBFerramentas.Tag = LVPFerramentas.Name Then 'A fazer
                LVPFerramentas.Focus()
                LVPFerramentas.Select()
            ElseIf TBFerramentas.Tag = LVRFerramentas.Name Then 'Realizado
                LVRFerramentas.Focus()
                LVRFerramentas.Select()
            End If
        ElseIf TB1.SelectedIndex = 12 Then
            If TBDocumentos.Tag = LVPDocumentos.Name Then 'A fazer

                LVPDocumentos.Focus()
                LVPDocumentos.Select()
            ElseIf TBDocumentos.Tag = LVRDocumentos.Name Then 'Realizado

                LVRDocumentos.Focus()
                LVRDocumentos.Select()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the task control as the last focused one, so the splitter and tab-change handlers
    ''' later return focus to it.
    ''' </summary>
    Private Sub TrfPreparacoes_GotFocus(sender As Object, e As EventArgs) Handles TrfPreparacoes.GotFocus
        TBPreparacoes.Tag = TrfPreparacoes.Name
    End Sub

    'abrir ordens de trabalho
    Public Sub AbrirOT()
        'Detalhes OT
        With HistOT.ListView
            'Acerta contador
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            ' SelectedItems(0) requires at least one selected row, otherwise it throws. The index
            ' is zero-based and the display is one-based, e.g. the third of 10 rows shows "3 /
            ' 10".
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

            'Variável ordem, para verificar ordem a alterar registos
            CodOT.Tag = .SelectedItems(0).SubItems(1).Text

            'Carrega OT
            CarregarOT()
        End With

    End Sub

    ''' <summary>
    ''' Builds the cost summary from the planned (P) and actual (R) fields for labour, materials and
    ''' others. It then shows, per category and in total, the absolute difference and the relative
    ''' deviation actual/planned − 1.
    ''' </summary>
    Sub CalcularCustos()
        Dim Custo As Double = 0

        'custo previsto total
        CPMaoObra.Text = CustoPMaoObra.Text
        CPMateriais.Text = CustoPMateriais.Text
        CPOutros.Text = CustoPOutros.Text
        ' Non-numeric text counts as 0 in the total, e.g. planned labour 100, empty materials and
        ' others 50 give 150.
        Custo = If(IsNumeric(CPMaoObra.Text), CDbl(CPMaoObra.Text), 0) +
              If(IsNumeric(CPMateriais.Text), CDbl(CPMateriais.Text), 0) +
              If(IsNumeric(CPOutros.Text), CDbl(CPOutros.Text), 0)
        CTotalPrevisto.Text = Custo.ToDecimal

        'Custo real total
        CRMaoObra.Text = CustoRMaoObra.Text
        CRMateriais.Text = CustoRMateriais.Text
        CROutros.Text = CustoROutros.Text
        Custo = If(IsNumeric(CRMaoObra.Text), CDbl(CRMaoObra.Text), 0) +
              If(IsNumeric(CRMateriais.Text), CDbl(CRMateriais.Text), 0) +
              If(IsNumeric(CROutros.Text), CDbl(CROutros.Text), 0)
        CTotalRealizado.Text = Custo.ToDecimal

        'Calcular diferença em mão-de-obra
        If IsNumeric(CPMaoObra.Text) And IsNumeric(CRMaoObra.Text) Then
            ' The subtraction operates on the two text values, which Visual Basic converts to
            ' numbers. For example, planned 200 and actual 250 give a difference of 50, and
            ' 250/200 − 1 = 0.25 is shown as "25.00%".
            CDMaoObra.Text = (CRMaoObra.Text - CPMaoObra.Text).ToDecimal
            ' A zero plan leaves the percentage blank instead of dividing by zero.
            If CPMaoObra.Text <> 0 Then
                CPctMaoObra.Text = (CDbl(CRMaoObra.Text) / CDbl(CPMaoObra.Text) - 1).ToString("0.00%")
            Else
                CPctMaoObra.Text = ""
            End If
        Else
            ' Unlike the totals, a non-numeric side here is not treated as 0: the difference and
            ' percentage are both cleared.
            CDMaoObra.Text = ""
            CPctMaoObra.Text = ""
        End If
        'Calcular diferença em materiais
        If IsNumeric(CPMateriais.Text) And IsNumeric(CRMateriais.Text) Then
            CDMateriais.Text = (CRMateriais.Text - CPMateriais.Text).ToDecimal
            If CPMateriais.Text <> 0 Then
                CPctMateriais.Text = (CDbl(CRMateriais.Text) / CDbl(CPMateriais.Text) - 1).ToString("0.00%")
            Else
                CPctMateriais.Text = ""
            End If
        Else
            CDMateriais.Text = ""
            CPctMateriais.Text = ""
        End If
        'Calcular diferença em outros
        If IsNumeric(CPOutros.Text) And IsNumeric(CROutros.Text) Then
            CDOutros.Text = (CROutros.Text - CPOutros.Text).ToDecimal
            If CPOutros.Text <> 0 Then
                CPctOutros.Text = (CDbl(CROutros.Text) / CDbl(CPOutros.Text) - 1).ToString("0.00%")
            Else
                CPctOutros.Text = ""
            End If
        Else
            CDOutros.Text = ""
            CPctOutros.Text = ""
        End If
        'Calcular diferença total
        If IsNumeric(CTotalPrevisto.Text) And IsNumeric(CTotalRealizado.Text) Then
            ' Works from the already formatted total texts, so this branch runs only if IsNumeric
            ' accepts what ToDecimal produced.
            CTotalDiferença.Text = (CTotalRealizado.Text - CTotalPrevisto.Text).ToDecimal
            If CTotalPrevisto.Text <> 0 Then
                CTotalPct.Text = (CDbl(CTotalRealizado.Text) / CDbl(CTotalPrevisto.Text) - 1).ToString("0.00%")
            Else
                CTotalPct.Text = ""
            End If
        Else
            CTotalDiferença.Text = ""
            CTotalPct.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Fills the two alarm value/date pairs for the reading point selected in LVPontosLeitura,
    ''' using the first row returned.
    ''' </summary>
    Sub CalcularPrevLeituras()
        'Calcular previsões a partir da última leitura de um ponto de leitura
        Dim SQL As String = String.Empty
        Dim DR As DataRow

        'Inicio das variáveis
        VlrAlarme1.Text = "" 'ler linha
        DataAlarme1.Text = "" 'ler linha
        VlrAlarme2.Text = "" 'ler linha
        DataAlarme2.Text = "" 'ler linha


        ' A Nothing Tag compares equal to "" here, so it also skips the query. AndAlso ensures
        ' SelectedItems(0) is only touched once a selection exists. The point's columns 4 and 5
        ' must both be non-empty.
        If CStr(CodObjecto.Tag) <> "" _
            And LVPontosLeitura.SelectedItems.Count <> 0 _
            AndAlso (LVPontosLeitura.SelectedItems(0).SubItems(4).Text <> "" _
            And LVPontosLeitura.SelectedItems(0).SubItems(5).Text <> "") Then
            'Limites prévios
            SQL = "SELECT PontosObj.RefAlm01_, PontosObj.DatAlm01_, PontosObj.RefAlm02_, PontosObj.DatAlm02_" _
                & " FROM (PontosObj LEFT JOIN Leituras ON PontosObj.CodObjeto = Leituras.CodObjeto AND PontosObj.CodPonto_ = Leituras.CodPonto_)" _
                & " WHERE Leituras.UltPonto_ = " & LVPontosLeitura.SelectedItems(0).Tag

            ' Joins points to their readings and filters on the reading referenced by the selected
            ' item's Tag.
            Using DS As DataSet = Funcoes.BDSelect(SQL)

                ' Both checks must pass before row 0 is read. An empty result leaves the alarm
                ' fields blank.
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        ' Any conversion failure ends the filling silently. Fields set before the
                        ' failure keep their values, and the rest stay blank.
                        Try
                            DR = DS.Tables(0).Rows(0)
                            'Carregar última atualização de alarme - ALARME 1
                            If Not DR.IsNull("RefAlm01_") Then VlrAlarme1.Text = CType(DR.Item("RefAlm01_"), Double).ToString("#,##0.000")
                            ' Dates use the configured date format followed by 24-hour time.
                            If Not DR.IsNull("DatAlm01_") Then DataAlarme1.Text = CType(DR.Item("DatAlm01_"), DateTime).ToString(Propriedades.DateFormat & " HH:mm")
                            'Carregar última atualização de alarme - ALARME 2
                            If Not DR.IsNull("RefAlm02_") Then VlrAlarme2.Text = CType(DR.Item("RefAlm02_"), Double).ToString("#,##0.000")
                            If Not DR.IsNull("DatAlm02_") Then DataAlarme2.Text = CType(DR.Item("DatAlm02_"), DateTime).ToString(Propriedades.DateFormat & " HH:mm")
                            DR = Nothing
                        Catch ex As System.Exception

                        End Try
                    End If
                End If
                DS.Clear()
            End Using
        End If
    End Sub


#End Region

End Class
