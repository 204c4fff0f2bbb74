' Opens a record and its child rows in modal dialogs, and refreshes the form state when a dialog
' reports a change. AbrirFMP takes the selected row of the PlanosManutencao list as the current
' record and shows its position. Each child-row opener needs a selected row, passes CodFicha and a
' locked flag (taken from a gray ForeColor) to its dialog, and shows a message when nothing is
' selected. After the dialog closes, a True RegAlterado enables Aplicar, triggers the matching
' recalculation and is reset to False. Preparations first query TarefasFicha for a type code that
' decides which dialog opens. ActualizarNroPreparacoes stores the preparation count in the Fichas
' table.
Imports ObsaRen.Functions
Imports Mww5G.Estruturas
Imports ObsaRen

Partial Public Class RegFMP

    Public Sub AbrirFMP()
        Dim LV As ListView = PlanosManutencao.ListView

        ' A row must be selected in the plans list, or SelectedItems(0) throws. Reg is zero-based,
        ' and TotalReg is the number of rows in the list.
        Me.Reg = LV.SelectedItems(0).Index
        Me.TotalReg = LV.Items.Count

        ' The selected row's Tag becomes the record key CodFicha before LerFMP runs.
        Me.CodFicha = CInt(LV.SelectedItems(0).Tag)

        LerFMP()
        LV = Nothing

        ' The counter is shown one-based. Example: the third of 10 rows gives Reg = 2, so the text
        ' is "3 / 10".
        Registo.Text = CStr(Me.Reg + 1) & " / " & Me.TotalReg
    End Sub

    Public Sub AbrirRegArtigo()
        If LVArtigos.SelectedItems.Count <> 0 Then
            Dim FA As New RegFMPArtigo() With {
                .Tag = "AbrirFMPArtigo",
                .CodFicha = CodFicha,
                .CodObjecto = CStr(CodObjecto.Tag),
                .RegBloqueado = (LVArtigos.SelectedItems(0).ForeColor = Color.Gray)
            }

            FA.ShowDialog()
            ' RegAlterado is read only after the modal dialog closes. If it is True, Aplicar is
            ' enabled, the article cost is recalculated, and the flag is reset so the next dialog
            ' starts from False.
            If RegAlterado Then
                Aplicar.Enabled = True
                CalcularCustoArtigos()
                Me.RegAlterado = False
            End If
        Else
            MsgBox(LoadString("F0676"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
        ' Whether or not a row was selected, focus goes back to the article list.
        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

    Public Sub AbrirRegDocumento()
        If LVDocumentos.SelectedItems.Count <> 0 Then
            Dim DC As New RegURLDoc() With {
                .Tag = "AbrirFMP",
                .CodFMP = CodFicha,
                .CodRegisto = CInt(LVDocumentos.SelectedItems(0).Tag),
                .RegBloqueado = CInt(LVDocumentos.SelectedItems(0).ForeColor = Color.Gray)
            }

            DC.ShowDialog()
            If RegAlterado Then
                Aplicar.Enabled = True
                Me.RegAlterado = False
            End If
        Else
            MsgBox(LoadString("F0664"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub

    ''' <summary>
    ''' Passes CodFicha as CodIntRegisto. Unlike the other openers, no cost is recalculated and
    ''' focus is not returned to the list.
    ''' </summary>
    Public Sub AbrirRegFerramenta()

        If LVFerramentas.SelectedItems.Count <> 0 Then
            Dim FR As New RegFMPFerramenta() With {
                .Tag = "AbrirFMPFerramenta",
                .CodIntRegisto = CodFicha,
                .RegBloqueado = (LVFerramentas.SelectedItems(0).ForeColor = Color.Gray)
            }

            FR.ShowDialog()
            If RegAlterado Then
                Aplicar.Enabled = True
                Me.RegAlterado = False
            End If
        Else
            MsgBox(LoadString("F4220"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
    End Sub

    Public Sub AbrirRegMaoObra()
        If LVMaoObra.SelectedItems.Count <> 0 Then
            Dim FM As New RegFMPMaoObra() With {
                .Tag = "AbrirFMPMaoObra",
                .CodFicha = CodFicha,
                .RegBloqueado = (LVMaoObra.SelectedItems(0).ForeColor = Color.Gray)
            }

            FM.ShowDialog()
            If RegAlterado Then
                Aplicar.Enabled = True
                ' After a change, only the labour cost is recalculated.
                CalcularCustoMaoObra()
                Me.RegAlterado = False
            End If
        Else
            MsgBox(LoadString("F0679"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
        LVMaoObra.Select()
        LVMaoObra.Focus()
    End Sub

    Public Sub AbrirRegOutro()
        If LVOutros.SelectedItems.Count <> 0 Then
            Dim FO As New RegFMPOutros() With {
                .Tag = "AbrirFMPOutros",
                .CodFicha = CodFicha,
                .RegBloqueado = (LVOutros.SelectedItems(0).ForeColor = Color.Gray)
            }

            FO.ShowDialog()
            If RegAlterado Then
                Aplicar.Enabled = True
                ' After a change, only the cost of the other items is recalculated.
                CalcularCustoOutros()
                Me.RegAlterado = False
            End If
        Else
            MsgBox(LoadString("F0680"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
        LVOutros.Select()
        LVOutros.Focus()
    End Sub

    ''' <summary>
    ''' Looks up CodTipPrp for the selected row and the current record. "B" opens RegPlanManut and
    ''' "P" opens RegPrep; the comparison ignores case. Any other code, including the "" left when
    ''' no row or a null value comes back, shows the F2572 warning.
    ''' </summary>
    Public Sub AbrirRegPrep()
        Dim SQL As String = String.Empty
        Dim CodTipPrep As String = String.Empty
        If LVPreparacoes.SelectedItems.Count <> 0 Then
            ' The selected row's Tag is converted with CLng while the query text is built, so a
            ' Tag that is not numeric throws before the query runs.
            SQL = "SELECT CodTipPrp FROM TarefasFicha " &
                  "WHERE UltAptTrf = " & CLng(LVPreparacoes.SelectedItems(0).Tag) & " " &
                  "AND UltAptFic = " & CodFicha

            Using DS As DataSet = BDSelect(SQL)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Only the first row returned is read. Any error while reading it leaves
                        ' CodTipPrep as "", which leads to the warning branch.
                        CodTipPrep = If(Not DS.Tables(0).Rows(0).IsNull("CodTipPrp"), DS.Tables(0).Rows(0).Item("CodTipPrp"), "")
                    Catch Ex As Exception
                        CodTipPrep = String.Empty
                    End Try
                End If
                DS.Clear()
            End Using

            If CodTipPrep.ToUpper = "B" Then
                Dim FRP As New RegPlanManut With {.Tag = "AbrirFMP"}
                FRP.ShowDialog()
            ElseIf CodTipPrep.ToUpper = "P" Then
                ' The flag is cleared before the dialog opens, so CalcularTDM below runs only for
                ' a change flagged while this dialog was open.
                RegTDMAlterado = False

                ' NroPrep is -1 when the row's text is not numeric. Example: "3" gives 3, and ""
                ' gives -1.
                Dim FP As New RegPrep With
                    {
                        .Tag = "AbrirPrepFMP",
                        .CodIntFicha = CodFicha,
                        .NroPrep = If(IsNumeric(LVPreparacoes.SelectedItems(0).Text), CInt(LVPreparacoes.SelectedItems(0).Text), -1)
                    }

                ' The dialog starts with the preparation-tasks text currently shown on this form.
                FP.Tarefas.Text = TrfPreparacoes.Text

                FP.ShowDialog()
                If RegAlterado Then
                    ' After a change, the box is reloaded from the matching TrfPrep entry in the
                    ' current language, with unlisted languages reading the PT slot. If no entry
                    ' matches, the box keeps its text.
                    Dim Trf = TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = LVPreparacoes.SelectedItems(0).Tag)
                    If Trf IsNot Nothing Then
                        If Idioma = IdiomasExtraPT.TXTEN Then
                            TrfPreparacoes.Text = Trf.TxtPlnManEN
                        ElseIf Idioma = IdiomasExtraPT.TXTES Then
                            TrfPreparacoes.Text = Trf.TxtPlnManES
                        ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                            TrfPreparacoes.Text = Trf.TxtPlnManPT
                        ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                            TrfPreparacoes.Text = Trf.TxtPlnManRO
                        ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                            TrfPreparacoes.Text = Trf.TxtPlnManFR
                        ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                            TrfPreparacoes.Text = Trf.TxtPlnManBR
                        ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                            TrfPreparacoes.Text = Trf.TxtPlnManRU
                        ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                            TrfPreparacoes.Text = Trf.TxtPlnManVN
                        ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                            TrfPreparacoes.Text = Trf.TxtPlnManIT
                        ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                            TrfPreparacoes.Text = Trf.TxtPlnManCZ
                        ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                            TrfPreparacoes.Text = Trf.TxtPlnManPL
                        ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                            TrfPreparacoes.Text = Trf.TxtPlnManNO
                        ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                            TrfPreparacoes.Text = Trf.TxtPlnManTH
                        ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                            TrfPreparacoes.Text = Trf.TxtPlnManDE
                        ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                            TrfPreparacoes.Text = Trf.TxtPlnManCN
                        ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                            TrfPreparacoes.Text = Trf.TxtPlnManSA
                        ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                            TrfPreparacoes.Text = Trf.TxtPlnManNL
                        ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                            TrfPreparacoes.Text = Trf.TxtPlnManHU
                        ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                            TrfPreparacoes.Text = Trf.TxtPlnManHR
                        ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                            TrfPreparacoes.Text = Trf.TxtPlnManBA
                        ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                            TrfPreparacoes.Text = Trf.TxtPlnManSR
                        Else
                            TrfPreparacoes.Text = Trf.TxtPlnManPT
                        End If
                    End If

                    ' Forecasts and documents are reloaded after every changed preparation. TDM is
                    ' recalculated only when RegTDMAlterado was set during the dialog.
                    CarregarPrevisoes()
                    CarregarDocumentos()

                    If RegTDMAlterado Then
                        CalcularTDM()
                    End If

                    Aplicar.Enabled = True
                    Me.RegAlterado = False
                End If
            Else
                ' This message is shown for a type code other than B or P, while F2530 below
                ' covers the case with no row selected.
                MsgBox(LoadString("F2572"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            End If
        Else
            MsgBox(LoadString("F2530"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
        LVPreparacoes.Select()
        LVPreparacoes.Focus()
    End Sub

    Public Sub ActualizarNroPreparacoes()
        Dim PS(0) As Param
        PS(0).Campo = "NroPlnMan"
        PS(0).Tipo = DbType.Double
        ' Saves the number of rows in LVPreparacoes to NroPlnMan of the Fichas row whose UltAptFic
        ' equals CodFicha. Example: 4 rows store 4. With no rows, the value is "" instead of 0.
        PS(0).Valor = If(LVPreparacoes.Items.Count <> 0, LVPreparacoes.Items.Count, "")
        BDActualizar("Fichas", PS, "UltAptFic = " & CodFicha)
    End Sub

End Class
