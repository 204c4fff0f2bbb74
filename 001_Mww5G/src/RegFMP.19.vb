' Validates the fields of a record stored in the Fichas table under an object, and adds helpers
' for its preparations list, attached documents and preparation panel. ValidarDados runs its
' checks in a fixed order and stops at the first failure. On success it also writes the
' description texts for the current Idioma into DscFicha and DscTarefa. Uniqueness, next-record
' and inactivity rules are checked with queries keyed by the object code in CodObjecto.Tag.
' VerificarResPrep, VerRegDocumento and VisualizarPreparacao only read and adjust form controls,
' the Documentos collection and images.
Imports System.Drawing
Imports ObsaRen
Imports WindowsControl
Imports ObsaRen.Functions
Imports ObsaRen.MoreFunctions

Imports PluginAcessos

Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

#Region "Fields"
#End Region
#Region "Controls"

#End Region
#Region "Class Documentos"
    ''' <summary>
    ''' Holds one library entry for the form. Its defaults of an empty code, -1 internal code and
    ''' False link apply until values are assigned.
    ''' </summary>
    Public Class Biblio
        ''' <summary>
        ''' Obtém ou define o Nome da Biblioteca
        ''' </summary>
        Public Property CodBiblioteca As String = ""
        ''' <summary>
        ''' Obtém ou define o Código interno da Biblioteoa
        ''' </summary>
        Public Property CodIntBiblioteca As Integer = -1
        ''' <summary>
        ''' Obtém ou define o valor booleano que indica se a Biblioteca está ligada ao Objecto
        ''' </summary>
        Public Property LigBiblioteca As Boolean = False
    End Class
#End Region
#Region "Validar Dados"
    ''' <summary>
    ''' Each failed check shows a message, focuses the offending control and returns False, so later
    ''' checks never run. A True result has side effects: the description fields of DscFicha and
    ''' DscTarefa have already been overwritten, so callers should save only after True.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        ' The text "<-->" counts the same as an empty object code.
        If String.IsNullOrEmpty(CodObjecto.Text.Trim) Or CodObjecto.Text.Trim = "<-->" Then
            ' The message key depends on the product: "AWW" and "AWWE" get one text, every other
            ' product gets the alternative.
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf CodObjecto.Enabled And Not String.IsNullOrEmpty(CodObjecto.Tag) And Not RegObjecto.Activo Then
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3141", "F3140")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CodTipoTrabalho.Text.Trim) Or CodTipoTrabalho.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0360"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodTipoTrabalho.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CodFMP.Text.Trim) Then
            MsgBox(Funções.LoadString("F0690"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodFMP.Focus()
            Return False
        ElseIf CodFMP.Text <> CodFMP.Tag Then
            ' Both values pass through FixString before being placed in the quoted SQL literals.
            ' Any row with the same code under the same object counts as a duplicate.
            Dim Sql As String = "SELECT CodFicha_ FROM Fichas " &
                                "WHERE CodFicha_ = '" & Funções.FixString(CodFMP.Text) & "' " &
                                "AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "'"
            Using Rst As DataSet = Funções.BDSelect(Sql)
                ' A result with no tables is treated as no duplicate, and validation continues.
                If Rst.Tables.Count <> 0 Then
                    If Rst.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1556", "F0691")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        CodFMP.Focus()
                        Rst.Clear()
                        Return False
                    End If
                End If
                Rst.Clear()
            End Using
        End If

        ' Description and TDM are checked only after all code checks have passed.
        If String.IsNullOrEmpty(DscFMP.Text.Trim) Then
            MsgBox(Funções.LoadString("F0692"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscFMP.Focus()
            Return False
        ElseIf Not IsNumeric(TDM.Text) Then
            MsgBox(Funções.LoadString("F0693"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            TDM.Focus()
            Return False
        End If

        ' Periodicity is checked only while its group box is enabled. At least one of Calendário
        ' or Registos must be filled. Each filled one must be numeric and not zero. For example,
        ' Calendário "" with Registos "5" passes, while Calendário "0" fails whatever Registos
        ' holds.
        If GBPeriodicidade.Enabled Then
            If String.IsNullOrEmpty(Calendário.Text.Trim) And String.IsNullOrEmpty(Registos.Text.Trim) Then
                MsgBox(Funções.LoadString("F0694"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Calendário.Focus()
                Return False
            End If
            If Not String.IsNullOrEmpty(Calendário.Text) Then
                If Not IsNumeric(Calendário.Text) Then
                    MsgBox(Funções.LoadString("F0695"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Calendário.Focus()
                    Return False
                ElseIf CDbl(Calendário.Text) = 0 Then
                    MsgBox(Funções.LoadString("F0695"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Calendário.Focus()
                    Return False
                ElseIf String.IsNullOrEmpty(UndCalendario.Text.Trim) Then
                    MsgBox(Funções.LoadString("F0696"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    UndCalendario.Focus()
                    Return False
                End If
            End If
            If Not String.IsNullOrEmpty(Registos.Text) Then
                If Not IsNumeric(Registos.Text) Then
                    MsgBox(Funções.LoadString("F0697"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Registos.Focus()
                    Return False
                ElseIf CDbl(Registos.Text) = 0 Then
                    MsgBox(Funções.LoadString("F0697"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Registos.Focus()
                    Return False
                End If
            End If

        End If
        ' A next-record code that equals the record's own code skips the lookup. Any other code
        ' must already exist in Fichas under the same object.
        If Not String.IsNullOrEmpty(ProximaFMP.Text) AndAlso ProximaFMP.Text <> CodFMP.Text Then
            Dim Sql As String = "SELECT CodFicha_ FROM Fichas " &
                                "WHERE CodFicha_ = '" & Funções.FixString(ProximaFMP.Text) & "' " &
                                "AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "'"
            Using Rst As DataSet = Funções.BDSelect(Sql)
                If Rst.Tables.Count <> 0 Then
                    If Rst.Tables(0).Rows.Count = 0 Then
                        MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3618", "F3617")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        ProximaFMP.Focus()
                        Rst.Clear()
                        Return False
                    End If
                End If
                Rst.Clear()
            End Using
            ' An inactive record may not name a next record, even one that exists.
            If CBInactivo.Checked Then
                MsgBox(Funções.LoadString("F4480"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                ProximaFMP.Focus()
                Return False
            End If
        End If

        ' Deactivation is blocked in two cases, checked in order. The first is when another record
        ' of the same object points to this one through CodFicPrx; the record's own row is
        ' excluded. The second is when this record still has Calibra entries with status PR or EM.
        If CBInactivo.Checked Then
            Dim Sql As String = "SELECT CodFicha_ FROM Fichas " &
                                "WHERE CodFicPrx = '" & Funções.FixString(CodFMP.Text) & "' " &
                                "AND CodFicha_ <> '" & Funções.FixString(CodFMP.Text) & "' " &
                                "AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "'"
            Using Rst As DataSet = Funções.BDSelect(Sql)
                If Rst.Tables.Count <> 0 Then
                    If Rst.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F4480"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Rst.Clear()
                        Return False
                    End If
                End If
                Rst.Clear()
            End Using

            ' The appended conditions begin with AND, so they rely on the text returned by
            ' ApagarRegistoCalibra already ending inside a WHERE clause.
            Sql = ApagarRegistoCalibra() &
                  "AND Calibra.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' " &
                  "AND Calibra.CodFicha_ = '" & Funções.FixString(CodFMP.Text) & "' " &
                  "AND Calibra.StaOrdClb IN ('PR', 'EM')"
            Using Rst As DataSet = Funções.BDSelect(Sql)
                If Rst.Tables.Count <> 0 Then
                    If Rst.Tables(0).Rows.Count <> 0 Then
                        ' The dialog receives the same DataSet, and ShowDialog is modal. The rows
                        ' are therefore listed to the user before Rst.Clear runs and validation
                        ' returns False.
                        Dim ApagarRegisto As New ApagarRegisto With {
                            .Tag = "Calibra"
                        }
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F4481")
                        ApagarRegisto.DS = Rst
                        ApagarRegisto.ShowDialog()
                        Rst.Clear()
                        Return False
                    End If
                End If
                Rst.Clear()
            End Using
        End If

        ' The description goes only into the slot for the current Idioma; any value not matched
        ' falls back to the PT slot. The ficha text is trimmed. For the task text, a lone ChrW(31)
        ' is kept as that single character; otherwise every ChrW(31) is removed without trimming.
        ' For example, "A" & ChrW(31) & "B" becomes "AB".
        If Idioma = IdiomasExtraPT.TXTEN Then
            DscFicha.DescricaoEN = DscFMP.Text.Trim
            DscTarefa.DescricaoEN = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTES Then
            DscFicha.DescricaoES = DscFMP.Text.Trim
            DscTarefa.DescricaoES = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTPT Then
            DscFicha.DescricaoPT = DscFMP.Text.Trim
            DscTarefa.DescricaoPT = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTRO Then
            DscFicha.DescricaoRO = DscFMP.Text.Trim
            DscTarefa.DescricaoRO = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTFR Then
            DscFicha.DescricaoFR = DscFMP.Text.Trim
            DscTarefa.DescricaoFR = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTBR Then
            DscFicha.DescricaoBR = DscFMP.Text.Trim
            DscTarefa.DescricaoBR = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTRU Then
            DscFicha.DescricaoRU = DscFMP.Text.Trim
            DscTarefa.DescricaoRU = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTVN Then
            DscFicha.DescricaoVN = DscFMP.Text.Trim
            DscTarefa.DescricaoVN = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTIT Then
            DscFicha.DescricaoIT = DscFMP.Text.Trim
            DscTarefa.DescricaoIT = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
            DscFicha.DescricaoCZ = DscFMP.Text.Trim
            DscTarefa.DescricaoCZ = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTPL Then
            DscFicha.DescricaoPL = DscFMP.Text.Trim
            DscTarefa.DescricaoPL = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTNO Then
            DscFicha.DescricaoNO = DscFMP.Text.Trim
            DscTarefa.DescricaoNO = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTTH Then
            DscFicha.DescricaoTH = DscFMP.Text.Trim
            DscTarefa.DescricaoTH = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTDE Then
            DscFicha.DescricaoDE = DscFMP.Text.Trim
            DscTarefa.DescricaoDE = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTCN Then
            DscFicha.DescricaoCN = DscFMP.Text.Trim
            DscTarefa.DescricaoCN = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTSA Then
            DscFicha.DescricaoSA = DscFMP.Text.Trim
            DscTarefa.DescricaoSA = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTNL Then
            DscFicha.DescricaoNL = DscFMP.Text.Trim
            DscTarefa.DescricaoNL = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTHU Then
            DscFicha.DescricaoHU = DscFMP.Text.Trim
            DscTarefa.DescricaoHU = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTHR Then
            DscFicha.DescricaoHR = DscFMP.Text.Trim
            DscTarefa.DescricaoHR = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTBA Then
            DscFicha.DescricaoBA = DscFMP.Text.Trim
            DscTarefa.DescricaoBA = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        ElseIf Idioma = IdiomasExtraPT.TXTSR Then
            DscFicha.DescricaoSR = DscFMP.Text.Trim
            DscTarefa.DescricaoSR = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        Else
            DscFicha.DescricaoPT = DscFMP.Text.Trim
            DscTarefa.DescricaoPT = If(Tarefas.Text.Trim = ChrW(31), ChrW(31), Tarefas.Text.Replace(ChrW(31), ""))
        End If
        ' For new or repeated records the PT slot is filled when still empty, so it is never blank
        ' even if another language was being edited. In this branch the task text is trimmed and
        ' ChrW(31) is not removed.
        If Me.Tag = "IncluirFMP" Or Me.Tag = "RepetirFMP" Then
            If String.IsNullOrEmpty(DscFicha.DescricaoPT) Then DscFicha.DescricaoPT = DscFMP.Text.Trim
            If String.IsNullOrEmpty(DscTarefa.DescricaoPT) Then DscTarefa.DescricaoPT = Tarefas.Text.Trim
        End If
        Return True
    End Function
#End Region
#Region "Preparação"
    ''' <summary>
    ''' Derives the tri-state of CBTarefas from the checked items in LVPreparacoes. For example, 3
    ''' items with 2 checked give Indeterminate, and 3 of 3 give Checked. An empty list falls to the
    ''' final branch and gives Unchecked. The caption uses F2459 for Checked or Indeterminate and
    ''' F2536 otherwise.
    ''' </summary>
    Public Sub VerificarResPrep()
        Dim QtdMarcado As Integer = 0
        Dim QtdDesmarcado As Integer = 0

        For Each IT As Windows.Forms.ListViewItem In LVPreparacoes.Items
            If IT.Checked Then
                QtdMarcado += 1
            Else
                QtdDesmarcado += 1
            End If
        Next

        ' With every item counted as checked or unchecked, QtdMarcado equal to the item count
        ' already implies QtdDesmarcado is zero.
        If QtdMarcado <> 0 And QtdMarcado = LVPreparacoes.Items.Count And QtdDesmarcado = 0 Then
            CBTarefas.CheckState = CheckState.Checked
            CBTarefas.Text = Funções.LoadString("F2459")
        ElseIf QtdMarcado = 0 And QtdDesmarcado <> 0 Then
            CBTarefas.CheckState = CheckState.Unchecked
            CBTarefas.Text = Funções.LoadString("F2536")
        ElseIf QtdMarcado <> 0 And QtdMarcado <> LVPreparacoes.Items.Count And QtdDesmarcado <> 0 Then
            CBTarefas.CheckState = CheckState.Indeterminate
            CBTarefas.Text = Funções.LoadString("F2459")
        Else
            CBTarefas.CheckState = CheckState.Unchecked
            CBTarefas.Text = Funções.LoadString("F2536")
        End If
    End Sub
    ''' <summary>
    ''' Opens the document of the first selected list item. It takes the first entry in Documentos
    ''' whose UltAptDoc equals that item's Tag. When no entry matches, nothing is shown. Focus
    ''' returns to the list in every case.
    ''' </summary>
    Public Sub VerRegDocumento()
        If LVDocumentos.SelectedItems.Count <> 0 Then
            Dim URLDoc = (From X As URLDoc In Documentos Where X.UltAptDoc = LVDocumentos.SelectedItems(0).Tag).FirstOrDefault
            If Not URLDoc Is Nothing Then
                ' Entries flagged URLDocMto are started directly without a file check, and a
                ' failure shows the exception text in the Erro dialog. Other entries must exist as
                ' local files first, and a start failure shows a generic message.
                If URLDoc.URLDocMto Then
                    Try
                        Process.Start(URLDoc.NomDocMto)
                    Catch ex As Exception
                        Dim Erro As New Erro With {
                            .Produto = Principal.Produto
                        }
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()
                    End Try
                ElseIf IO.File.Exists(URLDoc.NomDocMto) Then
                    Try
                        Process.Start(URLDoc.NomDocMto)
                    Catch ex As Exception
                        MsgBox(Funções.LoadString("F1007"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End Try
                Else
                    MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            End If
        Else
            MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub
    ''' <summary>
    ''' The state is read by reference identity, so PrepVer.Image must be the exact ImgExpand
    ''' instance to count as collapsed. Any other image makes the call collapse the panel. Focus
    ''' moves to the task editor when expanding and back to the list when collapsing.
    ''' </summary>
    Public Sub VisualizarPreparacao()
        If PrepVer.Image Is ImgExpand Then
            PrepVer.Image = ImgCollapse
            SCPreparacoes.Panel2Collapsed = False
            ToolTip.SetToolTip(PrepVer, Funções.LoadString("F2528"))
            PrepVerMenuItem.Text = Funções.LoadString("F2528")
            TrfPreparacoes.Focus()
        Else
            PrepVer.Image = ImgExpand
            SCPreparacoes.Panel2Collapsed = True
            ToolTip.SetToolTip(PrepVer, Funções.LoadString("F2527"))
            PrepVerMenuItem.Text = Funções.LoadString("F2527")
            LVPreparacoes.Select()
            LVPreparacoes.Focus()
        End If
        ' Columns are resized after either branch, because the list's visible width changes
        ' whenever the second panel is shown or hidden.
        Funções.RedimListView(LVPreparacoes)
    End Sub
#End Region
End Class
