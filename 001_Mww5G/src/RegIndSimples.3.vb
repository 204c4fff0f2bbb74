' Handles the analyses button and menu item and the year field of the RegIndSimples form.
' Analises_Click reads the row selected in LVIndicador and opens a modal RegParametros dialog,
' whose Tag string is chosen by the CBAplica index. The row's Tag and Text are passed to the
' dialog through its CodEntidade control. Keystrokes typed in Ano are passed through an integer
' check, and leaving Ano recomputes the analysis period.
Imports ObsaRen

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form


#Region "Atributos"

#End Region


#Region "Eventos de click dos botões dos menus"

    'analises
    Private Sub Analises_Click(sender As System.Object, e As System.EventArgs) Handles Analises.Click, AnalisesMenuItem.Click
        ' The CBAplica index selects the mode string given to RegParametros: indices 0 and 1 share
        ' "SistemasInd", and 2 to 6 each have their own. Any other index opens nothing and only
        ' refocuses the list.
        Select Case CBAplica.SelectedIndex
            Case 0, 1
                With LVIndicador
                    ' AndAlso short-circuits, so the Count check stops SelectedItems(0) from being
                    ' read when nothing is selected. Rows tagged "TOTAL" or "MEDIA", or drawn in
                    ' bold, are refused and go to the message branch.
                    If .SelectedItems.Count <> 0 AndAlso .SelectedItems(0).Tag.ToString <> "TOTAL" AndAlso .SelectedItems(0).Tag.ToString <> "MEDIA" AndAlso .SelectedItems(0).Font.Style <> FontStyle.Bold Then
                        ' The Tag tells RegParametros which mode to use. CodEntidade then carries
                        ' the row's Tag as the code and its Text for display.
                        Dim f As New RegParametros With {.Tag = "SistemasInd"}
                        f.CodEntidade.Tag = .SelectedItems(0).Tag
                        f.CodEntidade.Text = .SelectedItems(0).Text
                        ' ShowDialog blocks until the dialog closes. A form shown modally is not
                        ' disposed when it closes, so it is disposed here.
                        f.ShowDialog()
                        f.Dispose()
                    Else
                        ' Each index has its own message key, so the notice names the kind of row
                        ' the user must pick.
                        MsgBox(Funções.LoadString("F0312"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                End With
            Case 2
                With LVIndicador
                    If .SelectedItems.Count <> 0 AndAlso .SelectedItems(0).Tag.ToString <> "TOTAL" AndAlso .SelectedItems(0).Tag.ToString <> "MEDIA" AndAlso .SelectedItems(0).Font.Style <> FontStyle.Bold Then
                        Dim f As New RegParametros With {.Tag = "ObjectosInd"}
                        f.CodEntidade.Tag = .SelectedItems(0).Tag
                        f.CodEntidade.Text = .SelectedItems(0).Text
                        f.ShowDialog()
                        f.Dispose()
                    Else
                        ' The message key for this index depends on the product. It is "F1524"
                        ' when Principal.Produto is "AWW" or "AWWE", and "F0193" for any other
                        ' product.
                        MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                End With

            Case 3
                With LVIndicador
                    If .SelectedItems.Count <> 0 AndAlso .SelectedItems(0).Tag.ToString <> "TOTAL" AndAlso .SelectedItems(0).Tag.ToString <> "MEDIA" AndAlso .SelectedItems(0).Font.Style <> FontStyle.Bold Then
                        Dim f As New RegParametros With {.Tag = "CentrosCustoInd"}
                        f.CodEntidade.Tag = .SelectedItems(0).Tag
                        f.CodEntidade.Text = .SelectedItems(0).Text
                        f.ShowDialog()
                        f.Dispose()
                    Else
                        MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                End With
            Case 4
                With LVIndicador
                    If .SelectedItems.Count <> 0 AndAlso .SelectedItems(0).Tag.ToString <> "TOTAL" AndAlso .SelectedItems(0).Tag.ToString <> "MEDIA" AndAlso .SelectedItems(0).Font.Style <> FontStyle.Bold Then
                        Dim f As New RegParametros With {.Tag = "ClientesInd"}
                        f.CodEntidade.Tag = .SelectedItems(0).Tag
                        f.CodEntidade.Text = .SelectedItems(0).Text
                        f.ShowDialog()
                        f.Dispose()
                    Else
                        MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                End With
            Case 5
                With LVIndicador
                    If .SelectedItems.Count <> 0 AndAlso .SelectedItems(0).Tag.ToString <> "TOTAL" AndAlso .SelectedItems(0).Tag.ToString <> "MEDIA" AndAlso .SelectedItems(0).Font.Style <> FontStyle.Bold Then
                        Dim f As New RegParametros With {.Tag = "TiposManutInd"}
                        f.CodEntidade.Tag = .SelectedItems(0).Tag
                        f.CodEntidade.Text = .SelectedItems(0).Text
                        f.ShowDialog()
                        f.Dispose()
                    Else
                        MsgBox(Funções.LoadString("F5277"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                End With
            Case 6
                With LVIndicador
                    If .SelectedItems.Count <> 0 AndAlso .SelectedItems(0).Tag.ToString <> "TOTAL" AndAlso .SelectedItems(0).Tag.ToString <> "MEDIA" AndAlso .SelectedItems(0).Font.Style <> FontStyle.Bold Then
                        Dim f As New RegParametros With {.Tag = "TiposTrabalhoInd"}
                        f.CodEntidade.Tag = .SelectedItems(0).Tag
                        f.CodEntidade.Text = .SelectedItems(0).Text
                        f.ShowDialog()
                        f.Dispose()
                    Else
                        MsgBox(Funções.LoadString("F5278"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                End With
        End Select
        ' Focus returns to the list after every path, whether a dialog was shown, a message was
        ' shown, or the index matched no case.
        LVIndicador.Select()
        LVIndicador.Focus()
    End Sub

#End Region

#Region "Ano"

    '---------------------------------------------------------------------------------
    ' Verifica a tecla que foi premida no campo ano
    '---------------------------------------------------------------------------------
    Private Sub Ano_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Ano.KeyPress
        ' The typed character is replaced by whatever Funções.ValidarNumeroInteiro returns for it,
        ' so that function decides what reaches the Ano box.
        e.KeyChar = Funções.ValidarNumeroInteiro(e.KeyChar)
    End Sub


    '---------------------------------------------------------------------------------
    ' Calculo do período de analise
    '---------------------------------------------------------------------------------
    Private Sub Ano_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ano.LostFocus
        ' The period is recomputed each time focus leaves Ano, even when the year was not changed.
        CalcularPeriodoAnalise()
    End Sub


#End Region


End Class
