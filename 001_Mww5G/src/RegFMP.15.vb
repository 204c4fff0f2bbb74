' Saves and extends a sheet (Ficha) form. It writes the manual settings of each preparation row
' back to TarefasFicha, creates the sheet record, and attaches articles, documents, tools, labour,
' other items, reading points and preparations to it. Every add path ties its rows to CodFicha,
' which IncluirFMP assigns for a new sheet. After each modal dialog the RegAlterado flag decides
' whether Aplicar is enabled and which totals are recomputed, and the flag is then reset to False.
' Reading points are the only rows inserted directly here, into PontosFicha, rather than through a
' child dialog.
Imports ObsaRen

Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

#Region "Tarefas"
    ''' <summary>
    ''' Runs one update per preparation row. It writes the row's check state as FlgPlnMan, its text
    ''' as NroPlnMan and the per-language texts from the matching TrfPrep entry, with the Portuguese
    ''' text going to the unsuffixed TxtPlnMan column. For a row tagged 7 on sheet 120, the filter
    ''' becomes UltAptTrf = 7 AND UltAptFic = 120.
    ''' </summary>
    Public Sub GravarTarefas()
        For Each clr As ListViewItem In LVPreparacoes.Items
            ' IsNumeric keeps the CDbl and CInt conversions from throwing on a non-numeric tag,
            ' and rows tagged -1 are never written.
            If IsNumeric(clr.Tag) AndAlso CDbl(clr.Tag) <> -1 Then 'Aplica-se a todos
                'Preparação de Trabalho
                'Condição para procurar o registo a actualizar
                Dim clTrfPrep = TrfPrep.FirstOrDefault(Function(trf) trf.CodIntPrep = CInt(clr.Tag))
                ' With no TrfPrep match, a new TarefasPrep supplies the text values, so the update
                ' still runs for that row instead of being skipped.
                If clTrfPrep Is Nothing Then clTrfPrep = New TarefasPrep
                '*Actualizar
                Funções.BDActualizar("TarefasFicha",
                                     New Functions.Param() {
                                        New Functions.Param With {.Campo = "FlgPlnMan", .Tipo = DbType.Boolean, .Valor = clr.Checked},
                                        New Functions.Param With {.Campo = "TxtPlnManBA", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManBA},
                                        New Functions.Param With {.Campo = "TxtPlnManBR", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManBR},
                                        New Functions.Param With {.Campo = "TxtPlnManCN", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManCN},
                                        New Functions.Param With {.Campo = "TxtPlnManCZ", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManCZ},
                                        New Functions.Param With {.Campo = "TxtPlnManDE", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManDE},
                                        New Functions.Param With {.Campo = "TxtPlnManEN", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManEN},
                                        New Functions.Param With {.Campo = "TxtPlnManES", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManES},
                                        New Functions.Param With {.Campo = "TxtPlnManFR", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManFR},
                                        New Functions.Param With {.Campo = "TxtPlnManHR", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManHR},
                                        New Functions.Param With {.Campo = "TxtPlnManHU", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManHU},
                                        New Functions.Param With {.Campo = "TxtPlnManIT", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManIT},
                                        New Functions.Param With {.Campo = "TxtPlnManNL", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManNL},
                                        New Functions.Param With {.Campo = "TxtPlnManNO", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManNO},
                                        New Functions.Param With {.Campo = "TxtPlnManPL", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManPL},
                                        New Functions.Param With {.Campo = "TxtPlnMan", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManPT},
                                        New Functions.Param With {.Campo = "TxtPlnManRO", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManRO},
                                        New Functions.Param With {.Campo = "TxtPlnManRU", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManRU},
                                        New Functions.Param With {.Campo = "TxtPlnManSA", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManSA},
                                        New Functions.Param With {.Campo = "TxtPlnManSR", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManSR},
                                        New Functions.Param With {.Campo = "TxtPlnManTH", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManTH},
                                        New Functions.Param With {.Campo = "TxtPlnManVN", .Tipo = DbType.String, .Valor = clTrfPrep.TxtPlnManVN},
                                        New Functions.Param With {.Campo = "NroPlnMan", .Tipo = DbType.Double, .Valor = clr.Text}
                                     },
                                     "UltAptTrf = " & clr.Tag & " AND UltAptFic = " & CodFicha)
            End If
        Next
    End Sub
#End Region
    ''' <summary>
    ''' CodFicha receives the new code before the insert is attempted, so it holds that code whether
    ''' or not BDInserir succeeds. The function returns BDInserir's result unchanged.
    ''' </summary>
    Function IncluirFMP() As Boolean
        Dim Param(0) As Functions.Param
        CodFicha = Funções.CalcularCódigoFMP
        '*Inserir Registo
        Param(0).Campo = "UltAptFic"
        Param(0).Tipo = DbType.Double
        Param(0).Valor = CodFicha
        If Funções.BDInserir("Fichas", Param, Principal.Utilizador) Then
            Return True
        Else
            Return False
        End If
    End Function
    Sub IncluirRegArtigo()
        ' The Tag string carries the mode for the child form, and the object code comes from
        ' CodObjecto.Tag.
        Using frm As New RegFMPArtigo With {.Tag = "IncluirFMPArtigo", .CodFicha = CodFicha,
                .CodObjecto = CodObjecto.Tag, .RegBloqueado = False}
            frm.ShowDialog()
        End Using
        ' RegAlterado is read only after ShowDialog returns. Clearing it afterwards stops a later
        ' dialog that changes nothing from re-enabling Aplicar or recalculating.
        If RegAlterado Then
            Aplicar.Enabled = True
            CalcularCustoArtigos()
            RegAlterado = False
        End If
        LVArtigos.Select() : LVArtigos.Focus()
    End Sub
    Sub IncluirRegDocumento()
        Using frm As New RegURLDoc With {.Tag = "IncluirFMP", .CodFMP = CodFicha}
            frm.ShowDialog()
        End Using
        ' Unlike the article, labour and other-item paths, no cost is recalculated after a
        ' document is added.
        If RegAlterado Then
            Aplicar.Enabled = True
            RegAlterado = False
        End If
        LVDocumentos.Select() : LVDocumentos.Focus()
    End Sub
    Sub IncluirRegFerramenta()
        ' This dialog receives the sheet code through CodIntRegisto rather than CodFicha.
        Using frm As New RegFMPFerramenta With {.Tag = "IncluirFMPFerramenta", .CodIntRegisto = CodFicha, .RegBloqueado = False}
            frm.ShowDialog()
        End Using
        If RegAlterado Then
            Aplicar.Enabled = True
            RegAlterado = False
        End If
        LVFerramentas.Select() : LVFerramentas.Focus()
    End Sub
    Sub IncluirRegMaoObra()
        Using frm As New RegFMPMaoObra With {.Tag = "IncluirFMPMaoObra", .CodFicha = CodFicha, .RegBloqueado = False}
            frm.ShowDialog()
        End Using
        If RegAlterado Then
            Aplicar.Enabled = True
            ' Only the labour total is recomputed on this path.
            CalcularCustoMaoObra()
            RegAlterado = False
        End If
        LVMaoObra.Select() : LVMaoObra.Focus()
    End Sub
    Sub IncluirRegOutro()
        Using frm As New RegFMPOutros With {.Tag = "IncluirFMPOutros", .CodFicha = CodFicha, .RegBloqueado = False}
            frm.ShowDialog()
        End Using
        If RegAlterado Then
            Aplicar.Enabled = True
            ' Only the other-items total is recomputed on this path.
            CalcularCustoOutros()
            RegAlterado = False
        End If
        LVOutros.Select() : LVOutros.Focus()
    End Sub
    ''' <summary>
    ''' Lets the user pick reading points and inserts each new one into PontosFicha. It then
    ''' restores the previous selection, or selects the first item when there was none.
    ''' </summary>
    Sub IncluirRegPontoLeitura()
        'Condição para manter a regra da selecção de registo se não existir libertar a mesma
        Dim lv2 = If(LVPontosLeitura.SelectedItems.Count <> 0, LVPontosLeitura.SelectedItems(0), Nothing)
        'Objecto
        Dim OriPonLei = Principal.PontosLeituraObj
        OriPonLei.CodObjecto = CodObjecto.Tag
        If OriPonLei.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each lv As ListViewItem In OriPonLei.LVParam.SelectedItems
                ' An item whose text equals the given text counts as already present, and that
                ' point is skipped.
                Dim lvi = LVPontosLeitura.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) i.Text = lv.Text)
                If lvi Is Nothing Then
                    ' Each picked point becomes one PontosFicha row linking the sheet, the object
                    ' and the point code held in lv.Tag.
                    Dim param(2) As Functions.Param
                    'Inserir Registo
                    param(0).Campo = "UltAptFic"
                    param(0).Tipo = DbType.Double
                    param(0).Valor = CodFicha
                    param(1).Campo = "CodObjeto"
                    param(1).Tipo = DbType.String
                    param(1).Valor = CodObjecto.Tag
                    param(2).Campo = "CodPonto_"
                    param(2).Tipo = DbType.String
                    param(2).Valor = lv.Tag
                    ' The list item is added only when the insert succeeds, so the list shows no
                    ' point that failed to save.
                    If Funções.BDInserir("PontosFicha", param) Then
                        lvi = New ListViewItem With {.Tag = lv.Tag, .Text = lv.Text}
                        ' Columns 1 to 3 of the picker row are copied, so the picker list needs at
                        ' least four columns.
                        lvi.SubItems.Add(lv.SubItems(1).Text)
                        lvi.SubItems.Add(lv.SubItems(2).Text)
                        lvi.SubItems.Add(lv.SubItems(3).Text)
                        ' Picker icons 10, 11, 12 and 9 map to images 2, 3, 4 and 5 in this list;
                        ' for example, picker icon 11 shows as image 3. Any other icon index
                        ' leaves the image unset.
                        Select Case lv.ImageIndex
                            Case 10
                                lvi.ImageIndex = 2
                            Case 11
                                lvi.ImageIndex = 3
                            Case 12
                                lvi.ImageIndex = 4
                            Case 9
                                lvi.ImageIndex = 5
                        End Select
                        LVPontosLeitura.Items.Add(lvi)
                        Aplicar.Enabled = True
                    End If
                End If
            Next
        End If
        ' This clears only the local reference, and Principal.PontosLeituraObj still holds the
        ' form.
        OriPonLei = Nothing
        Funções.RedimListView(LVPontosLeitura)
        With LVPontosLeitura
            If lv2 IsNot Nothing Then
                ' Items are only ever added here, so the remembered item is still in the list.
                lv2.Focused = True
                lv2.Selected = True
                lv2.EnsureVisible()
            ' With no earlier selection, the first item is selected, so a non-empty list always
            ' ends with a selected row.
            ElseIf .Items.Count <> 0 Then
                .Items(0).Focused = True
                .Items(0).Selected = True
                .Items(0).EnsureVisible()
            End If
            .Select() : .Focus()
        End With
    End Sub
    Sub IncluirRegPrep()
        Using frm As New RegPrep With {.Tag = "IncluirPrepFMP", .CodIntFicha = CodFicha}
            frm.ShowDialog()
        End Using
        ' After a preparation change, the preparation count, forecasts, documents, TDM and all
        ' three cost totals are reloaded in turn.
        If RegAlterado Then
            ActualizarNroPreparacoes()
            CarregarPrevisoes()
            CarregarDocumentos()
            CalcularTDM()
            CalcularCustoMaoObra()
            CalcularCustoArtigos()
            CalcularCustoOutros()
            Aplicar.Enabled = True
            RegAlterado = False
        End If
        With LVPreparacoes
            ' The task checkbox is shown only while at least one preparation exists.
            CBTarefas.Visible = .Items.Count <> 0
            .Select() : .Focus()
        End With
    End Sub
End Class
