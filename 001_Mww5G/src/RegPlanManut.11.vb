' Validates the maintenance-plan form before saving, and opens documents attached to the plan.
' ValidarDados checks fields in a fixed order and stops at the first failure, showing a message
' and focusing the offending control. On its way it copies the description and task text into the
' DscParam and DscTarefa property chosen by Idioma, so those objects change even if a later check
' fails. The duplicate-code lookup runs only when Me.Tag is IncluirPlanManut or RepetirPlanManut.
' VerRegDocumento matches the selected LVDocumentos row to an entry of Documentos and starts its
' stored path.
Partial Public Class RegPlanManut
    Inherits System.Windows.Forms.Form

#Region "Classes"
    ''' <summary>
    ''' Holds one integer key, UltAptFic, and three Double totals. It has no behaviour of its own.
    ''' </summary>
    Public Class TempoFMP
        Public Property UltAptFic As Integer
        Public Property Total As Double
        Public Property TotalHH As Double
        Public Property TotalTDM As Double
    End Class
#End Region

#Region "Variáveis Globais"
#End Region

#Region "Validar Dados"
    ''' <summary>
    ''' Returns True only when every check passes. Any False return has already shown a message and
    ''' moved focus to the field to correct.
    ''' </summary>
    Public Function ValidarDados() As Boolean 'Validar a existência dos dados obrigatórios
        ' The object type is optional. Its two dependent checks apply only when something was
        ' typed in it.
        If CodTipoObjecto.Text.Trim <> "" Then  'se o tipo de objeto não estiver vazio
            ' The "<-->" entry counts as no type chosen, so it is rejected rather than treated as
            ' empty.
            If CodTipoObjecto.Text.Trim = "<-->" Then
                MsgBox(Funções.LoadString("F0624"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodTipoObjecto.Focus()
                Return False
            ElseIf CodEstrutura.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F2557"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodEstrutura.Focus()
                Return False
            End If
        End If
        If CodPlanManut.Text.Trim = "" Then 'se o código não foi introduzido, emitir mensagem a dizer que é obrigatório
            MsgBox(Funções.LoadString("F2558"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodPlanManut.Focus()
            Return False
        ElseIf Me.Tag = "IncluirPlanManut" Or Me.Tag = "RepetirPlanManut" Then
            ' The code is passed through Funções.FixString before it is put into the query text.
            Using DsClass = Funções.BDSelect("SELECT UltPlnMan FROM Biblioteca WHERE CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "'")
                ' Any row returned means a plan in Biblioteca already uses this code. The
                ' Tables.Count test covers a DataSet that came back with no table.
                If DsClass.Tables.Count <> 0 AndAlso DsClass.Tables(0).Rows.Count <> 0 Then
                    MsgBox(Funções.LoadString("F2559"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodPlanManut.Focus()
                    DsClass.Clear()
                    Return False
                End If
                DsClass.Clear()
            End Using
        End If

        If DscPlanManut.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F2560"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscPlanManut.Focus()
            Return False
        Else
            ' Idioma picks which language-suffixed property gets the text: 0 to 20 each map to one
            ' pair, and any other value falls back to the PT pair.
            If Idioma = 0 Then
                DscParam.DescricaoEN = DscPlanManut.Text.Trim
                ' A task text made only of Chr(31) is kept as that one character. Otherwise every
                ' Chr(31) is removed and the rest is not trimmed; for example "ab" & Chr(31) &
                ' "cd" becomes "abcd".
                DscTarefa.DescricaoEN = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 1 Then
                DscParam.DescricaoES = DscPlanManut.Text.Trim
                DscTarefa.DescricaoES = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 2 Then
                DscParam.DescricaoPT = DscPlanManut.Text.Trim
                DscTarefa.DescricaoPT = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 3 Then
                DscParam.DescricaoRO = DscPlanManut.Text.Trim
                DscTarefa.DescricaoRO = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 4 Then
                DscParam.DescricaoFR = DscPlanManut.Text.Trim
                DscTarefa.DescricaoFR = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 5 Then
                DscParam.DescricaoBR = DscPlanManut.Text.Trim
                DscTarefa.DescricaoBR = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 6 Then
                DscParam.DescricaoRU = DscPlanManut.Text.Trim
                DscTarefa.DescricaoRU = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 7 Then
                DscParam.DescricaoVN = DscPlanManut.Text.Trim
                DscTarefa.DescricaoVN = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 8 Then
                DscParam.DescricaoIT = DscPlanManut.Text.Trim
                DscTarefa.DescricaoIT = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 9 Then
                DscParam.DescricaoCZ = DscPlanManut.Text.Trim
                DscTarefa.DescricaoCZ = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 10 Then
                DscParam.DescricaoPL = DscPlanManut.Text.Trim
                DscTarefa.DescricaoPL = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 11 Then
                DscParam.DescricaoNO = DscPlanManut.Text.Trim
                DscTarefa.DescricaoNO = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 12 Then
                DscParam.DescricaoTH = DscPlanManut.Text.Trim
                DscTarefa.DescricaoTH = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 13 Then
                DscParam.DescricaoDE = DscPlanManut.Text.Trim
                DscTarefa.DescricaoDE = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 14 Then
                DscParam.DescricaoCN = DscPlanManut.Text.Trim
                DscTarefa.DescricaoCN = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 15 Then
                DscParam.DescricaoSA = DscPlanManut.Text.Trim
                DscTarefa.DescricaoSA = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 16 Then
                DscParam.DescricaoNL = DscPlanManut.Text.Trim
                DscTarefa.DescricaoNL = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 17 Then
                DscParam.DescricaoHU = DscPlanManut.Text.Trim
                DscTarefa.DescricaoHU = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 18 Then
                DscParam.DescricaoHR = DscPlanManut.Text.Trim
                DscTarefa.DescricaoHR = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 19 Then
                DscParam.DescricaoBA = DscPlanManut.Text.Trim
                DscTarefa.DescricaoBA = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            ElseIf Idioma = 20 Then
                DscParam.DescricaoSR = DscPlanManut.Text.Trim
                DscTarefa.DescricaoSR = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            Else
                DscParam.DescricaoPT = DscPlanManut.Text.Trim
                DscTarefa.DescricaoPT = If(Tarefas.Text.Trim = Chr(31), Chr(31), Tarefas.Text.Replace(Chr(31), ""))
            End If
            ' A new or repeated plan always gets a PT description, even when another language is
            ' active. The task fallback uses the trimmed text as typed, without removing Chr(31).
            If Me.Tag = "IncluirPlanManut" Or Me.Tag = "RepetirPlanManut" Then
                If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = DscPlanManut.Text.Trim
                If String.IsNullOrEmpty(DscTarefa.DescricaoPT) Then DscTarefa.DescricaoPT = Tarefas.Text.Trim
            End If
            ' TDM is checked after the descriptions are assigned, so a non-numeric TDM leaves
            ' DscParam and DscTarefa already updated.
            If Not IsNumeric(TDM.Text) Then
                MsgBox(Funções.LoadString("F0693"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                TDM.Focus()
                Return False
            End If
        End If

        Return True
    End Function
#End Region

#Region "Registo Documento"
    Public Sub VerRegDocumento()
        If LVDocumentos.SelectedItems.Count <> 0 Then
            ' The row's Tag is compared with UltAptDoc. If no document matches, nothing is opened
            ' and no message is shown.
            Dim MyDocumento = Documentos.FirstOrDefault(Function(X) X.UltAptDoc = LVDocumentos.SelectedItems(0).Tag)
            If Not MyDocumento Is Nothing Then
                ' Server documents are started directly without an existence check. Any exception
                ' is shown in the ObsaRen.Erro dialog with its message.
                If MyDocumento.URLDocMto Then 'se o documento estiver num servidor
                    Try
                        Process.Start(MyDocumento.NomDocMto)
                    Catch ex As Exception
                        Dim Frm As New ObsaRen.Erro
                        Frm.Produto = Principal.Produto
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                Else 'Se o documento estiver numa diretoria
                    ' Directory documents must exist on disk first. A missing file and a failed
                    ' start produce different messages.
                    If System.IO.File.Exists(MyDocumento.NomDocMto) Then
                        Try
                            Process.Start(MyDocumento.NomDocMto)
                        Catch ex As Exception
                            MsgBox(Funções.LoadString("F1007"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        End Try
                    Else
                        MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                End If
            End If
        Else
            MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        ' Every path, including no selection, ends by returning selection and focus to the
        ' document list.
        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub
#End Region

End Class
