Imports ObsaRen
Imports ObsaRen.Functions
Imports System.Data.OleDb


Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    Public Class LinkPedMan
        Property NroPedido As String
        Property TitPedido As String
        Property DatPedido As Date
        Property RegPedido As Double
        Property EstPedido As String
        Property FunPedido As String
        Property GrauUrgencia As Integer
        Property Interventor As String
        Property Orcamento As Boolean
        Property TDM As Double
        Property DscPedido As String
    End Class
    Public Class LinkTrfPendentes
        Property CodOrdClb As String
        Property CodIntTrf As Integer
    End Class
    Public Class ObsPedido
        Property NroPedido As String
        Property ObsPedido As String
    End Class
    Public Class Prep
        Property CodIntTrfAntiga As Integer
        Property CodIntTrfNova As Integer
    End Class
    Public Class OTResp

        Property CodEspecialidade As String
        Property CodFuncionario As String
        Property TxtFuncionario As String
        Property TxtEspecialidade As String

    End Class

    ''' <summary>
    ''' Returns True only when the WebOt row for the order has its flag set: "R" tests FlgExecut and
    ''' "A" tests FlgAprova. Any other code, a missing row, a null flag or an exception while
    ''' reading all give False.
    ''' </summary>
    Public Function VerificarEstadoOTWeb(ByVal EstadoOTWeb As String) As Boolean
        Dim Sucesso As Boolean = False
        Using DS As DataSet = Funções.BDSelect("SELECT FlgExecut, FlgAprova FROM WebOt WHERE CodOrdClb = '" & Funções.FixString(FichaOT.CodOT) & "'")
            Try
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    If EstadoOTWeb = "R" Then
                        ' AndAlso stops before Item is read when the cell is null, so a DBNull
                        ' value is never converted to Boolean.
                        Sucesso = Not DS.Tables(0).Rows(0).IsNull("FlgExecut") AndAlso DS.Tables(0).Rows(0).Item("FlgExecut")
                    ElseIf EstadoOTWeb = "A" Then
                        Sucesso = Not DS.Tables(0).Rows(0).IsNull("FlgAprova") AndAlso DS.Tables(0).Rows(0).Item("FlgAprova")
                    End If
                End If
            Catch ex As Exception
            End Try
            DS.Clear()
        End Using
        Return Sucesso
    End Function

    ''' <summary>
    ''' Returns False when the user has been sent to the unavailability tab, and True when the
    ''' caller may go on. Both checks are skipped when RegIndisponibilidade is already True.
    ''' </summary>
    Public Function VerificarIndisponibilidades() As Boolean

        Dim sSQL As String = String.Empty

        Dim RegIndis As New AlertasOT
        RegIndis.Tag = "Indisponibilidades"

        Dim ExisteIndis As Boolean = False
        If Not RegIndisponibilidade Then
            ' The two database engines write the boolean literal differently, so the filter is
            ' built per engine. If MotorBD is neither value, the filter stays empty and any
            ' unavailability row for the order counts as open.
            If Propriedades.MotorBD = "JET" Then
                sSQL = "AND FlgIndAct = True AND DatFimInd IS NULL"
            ElseIf Propriedades.MotorBD = "SQL" Then
                sSQL = "AND FlgIndAct = 1 AND DatFimInd IS NULL"
            End If
            sSQL = "SELECT DatFimInd FROM Indisponibilidades WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' " & sSQL
            Using DS As DataSet = Funções.BDSelect(sSQL)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    ExisteIndis = True
                End If
                DS.Clear()
            End Using
            ' An open unavailability blocks the caller. DoEvents lets the switch to tab 1 paint
            ' before Indisponibilidades() runs.
            If ExisteIndis Then
                MsgBox(Funções.LoadString("F2618"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                TB1.SelectedIndex = 1
                Application.DoEvents()
                RegIndisponibilidade = False
                Indisponibilidades()
                Return False
            End If
        End If

        ' The alert dialog appears only when the OTIndisponibilidades property is on. The result
        ' is kept in Resposta because the dialog is disposed straight away.
        If Not RegIndisponibilidade And Propriedades.OTIndisponibilidades Then
            Dim Resposta As DialogResult = RegIndis.ShowDialog
            RegIndis.Dispose()
            If Resposta = DialogResult.OK Then
                TB1.SelectedIndex = 1
                Application.DoEvents()
                Indisponibilidades()
                Return False
            Else
                Return True
            End If
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Locks the failure-mode fields once any task row of the order has a non-null UltAptFma. The
    ''' object fields can be edited only in state "PR", and a form whose Tag starts with "Abrir"
    ''' also needs access MAN014. Example: state "PR", Tag "Abrir…", no MAN014 access and no failure
    ''' mode recorded; Objecto is disabled, while Orgao stays enabled because its rule only excludes
    ''' "HI".
    ''' </summary>
    Public Sub VerificarModoFalhaDiag()

        Dim sSQL As String
        Dim ModoFalhaEditado As Boolean = False

        sSQL = "SELECT UltAptFma FROM TarefasOts WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND NOT UltAptFma IS NULL"
        Using DS As DataSet = Funções.BDSelect(sSQL)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                ModoFalhaEditado = True
            End If
            DS.Clear()
        End Using

        If EstadoOT.Tag = "PR" Then

            If Me.Tag.ToString.StartsWith("Abrir") AndAlso Not Funções.VerificarAcesso(Principal.Utilizador, "MAN014", False) Then
                Objecto.Enabled = False
                CodObjecto.Enabled = False
            Else
                Objecto.Enabled = Not ModoFalhaEditado
                CodObjecto.Enabled = Not ModoFalhaEditado
            End If
        Else
            Objecto.Enabled = False
            CodObjecto.Enabled = False
        End If

        If EstadoOT.Tag <> "HI" Then
            Orgao.Enabled = Not ModoFalhaEditado
            CodOrgao.Enabled = Not ModoFalhaEditado
            Sintoma.Enabled = Not ModoFalhaEditado
            CodSintoma.Enabled = Not ModoFalhaEditado
            Causa.Enabled = Not ModoFalhaEditado
            CodCausa.Enabled = Not ModoFalhaEditado
        Else
            Orgao.Enabled = False
            CodOrgao.Enabled = False
            Sintoma.Enabled = False
            CodSintoma.Enabled = False
            Causa.Enabled = False
            CodCausa.Enabled = False
        End If

    End Sub
    Public Sub VerificarModoFalhaPrep()
        ' The two FMEA menu items need all four codes (object, organ, symptom, cause). And
        ' evaluates every test, so one empty Tag disables both items.
        If Not String.IsNullOrEmpty(CodObjecto.Tag) And Not String.IsNullOrEmpty(CodOrgao.Tag) And Not String.IsNullOrEmpty(CodSintoma.Tag) And Not String.IsNullOrEmpty(CodCausa.Tag) Then
            CMIncluirPrepFMEA.Enabled = True
            CMPreparacoesIncluirFMEA.Enabled = True
        Else
            CMIncluirPrepFMEA.Enabled = False
            CMPreparacoesIncluirFMEA.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' True when the selected object is listed for the current contract in ContratosObj. The
    ''' contract id is concatenated without quotes, as a number.
    ''' </summary>
    Public Function VerificarObjetoContrato() As Boolean

        Dim Sucesso As Boolean = False
        Dim sSQL As String = "SELECT CodObjeto FROM ContratosObj WHERE UltCodCon = " & RegContrato.CodIntContrato & " AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "'"

        Using DS As DataSet = Funções.BDSelect(sSQL)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Sucesso = True
            End If
            DS.Clear()
        End Using

        Return Sucesso

    End Function

    Public Sub VerificarResPrep()

        Dim Sim As Integer = 0
        Dim Nao As Integer = 0
        Dim Tarefas As Integer = 0

        ' Only group "2" is counted. A checked item with image 1 counts as Sim, a checked item
        ' with image 2 counts as Nao, and every other item counts as Tarefas.
        For Each Item As ListViewItem In LVPreparacoes.Groups("2").Items
            If Item.Checked And Item.ImageIndex = 1 Then
                Sim += 1
            ElseIf Item.Checked And Item.ImageIndex = 2 Then
                Nao += 1
            Else
                Tarefas += 1
            End If
        Next

        ' If every item is Sim, the box is Checked; if every item is Nao, it is Indeterminate.
        ' Either way, adding from the library is blocked.
        If Sim <> 0 And Nao = 0 And Tarefas = 0 Then
            CBTarefas.CheckState = CheckState.Checked
            CBTarefas.Text = Funções.LoadString("F2459")
            CMIncluirPrepBiblioPrevia.Enabled = False
            CMPreparacoesIncluirBiblioPrevia.Enabled = False
        ElseIf Sim = 0 And Nao <> 0 And Tarefas = 0 Then
            CBTarefas.CheckState = CheckState.Indeterminate
            CBTarefas.Text = Funções.LoadString("F2459")
            CMIncluirPrepBiblioPrevia.Enabled = False
            CMPreparacoesIncluirBiblioPrevia.Enabled = False
        ElseIf Sim = 0 And Nao = 0 And Tarefas <> 0 Then
            CBTarefas.CheckState = CheckState.Unchecked
            CBTarefas.Text = Funções.LoadString("F2536")
            CMIncluirPrepBiblioPrevia.Enabled = True
            CMPreparacoesIncluirBiblioPrevia.Enabled = True
        Else
            ' Mixed groups land here. Example: 2 Sim and 1 Tarefas gives Indeterminate with the
            ' menus disabled. An empty group (all counts 0) takes the inner Else and leaves the
            ' menus enabled.
            If Sim <> 0 Or Nao <> 0 Then
                CBTarefas.CheckState = CheckState.Indeterminate
                CBTarefas.Text = Funções.LoadString("F2459")
                CMIncluirPrepBiblioPrevia.Enabled = False
                CMPreparacoesIncluirBiblioPrevia.Enabled = False
            Else
                CBTarefas.CheckState = CheckState.Unchecked
                CBTarefas.Text = Funções.LoadString("F2536")
                CMIncluirPrepBiblioPrevia.Enabled = True
                CMPreparacoesIncluirBiblioPrevia.Enabled = True
            End If
        End If
    End Sub

    Public Sub VerificarTarefasAutomaticas()

        ' The four lists are reloaded only when Trabalhos reports that automatic tasks apply to
        ' this order; otherwise nothing is refreshed.
        If Trabalhos.VerificarTarefasAutomaticas(CodOT.Tag) Then

            CarregarOTPrep(True)
            CarregarOTPrev()
            CarregarOTFerramentas()
            CarregarOTDocs()

        End If
    End Sub
    ''' <summary>
    ''' Opens the selected document with the shell. The document is found in Documentos by matching
    ''' UltAptDoc to the list item's Tag.
    ''' </summary>
    Public Sub VerPrevDocumento()

        If LVPDocumentos.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F0664"), vbInformation + vbOKOnly, Funções.LoadString("F0020"))
            LVPDocumentos.Select()
            LVPDocumentos.Focus()
            Exit Sub
        End If

        Dim Doc = Documentos.FirstOrDefault(Function(X) X.UltAptDoc = LVPDocumentos.SelectedItems(0).Tag)

        If Not Doc Is Nothing Then
            ' A URL entry is started without checking for a file, and its errors go to the Erro
            ' dialog. A file entry must exist on disk before it is started.
            If Doc.URLDocMto Then
                Try
                    System.Diagnostics.Process.Start(Doc.NomDocMto)
                Catch ex As Exception
                    Dim RegErro As New ObsaRen.Erro() With {
                                .Produto = Principal.Produto
                            }
                    RegErro.CodErro.Text = ex.Message
                    RegErro.ShowDialog()
                End Try
            Else
                If IO.File.Exists(Doc.NomDocMto) Then
                    Try
                        System.Diagnostics.Process.Start(Doc.NomDocMto)
                    Catch ex As Exception
                        MsgBox(Funções.LoadString("F1007"), vbExclamation + vbOKOnly, Funções.LoadString("F0020"))
                    End Try
                Else
                    MsgBox(Funções.LoadString("F0669"), vbExclamation + vbOKOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If
        ' Focus returns to the list on every path, including when no document matched the Tag.
        LVPDocumentos.Select()
        LVPDocumentos.Focus()

    End Sub

End Class
