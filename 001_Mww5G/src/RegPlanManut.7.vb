' Deletes a maintenance plan and edits its child lists on the RegPlanManut form. ApagarPlanManut
' asks the user to confirm whenever labour, article, other, tool or document rows exist, then
' removes the matching PrevisaoBiblio, FerrBiblio and LinksBiblio rows before the Biblioteca row
' itself, keyed by CodPlan. Each ExcluirReg method deletes the selected row of one list view from
' the database first and from the list only on success. It then moves the selection to a
' neighbouring row, sets a change flag and enables Aplicar; for the article, labour and other
' lists it also recomputes the matching total through a Calcular method. CarregarTipoObjecto and
' CarregarTipoPreparacao reload a type record only when the code in the control's Tag differs,
' then refresh the display and, for object types, the generated plan code.
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Parametros

Partial Public Class RegPlanManut
    Inherits System.Windows.Forms.Form

    ' Definição de Variáveis Privadas

    ''' <summary>
    ''' Apaga da Base de Dados o Plano de Manutenção ativo
    ''' </summary>
    Public Function ApagarPlanManut() As Boolean

        ' Stays True only when the three cost lists are empty, which is what lets the tool and
        ' document prompts below run.
        Dim PodeApagar As Boolean = True

        ' One confirmation covers all labour, article and other rows. Yes clears PodeApagar, so
        ' the tool and document prompts are skipped, and No cancels with False.
        If LVMaoObra.Items.Count <> 0 Or LVArtigos.Items.Count <> 0 Or LVOutros.Items.Count <> 0 Then
            If MsgBox(Funções.LoadString("F0681"), vbQuestion + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                PodeApagar = False
            Else
                Return False
            End If
        End If

        ' Reached with PodeApagar still True only when the three cost lists were empty. A No here
        ' or at the document prompt returns before anything is deleted.
        If (PodeApagar And LVFerramentas.Items.Count <> 0) Then
            If MsgBox(Funções.LoadString("F4217"), vbQuestion + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbNo Then
                Return False
            End If
        End If

        If (PodeApagar And LVDocumentos.Items.Count <> 0) Then
            If MsgBox(Funções.LoadString("F2579"), vbQuestion + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbNo Then
                Return False
            End If
        End If

        ' Every prompt is answered before the first delete, so cancelling leaves the database as
        ' it was. Child rows are removed before the Biblioteca row, each table only when its list
        ' view shows rows.
        If LVMaoObra.Items.Count <> 0 Or LVArtigos.Items.Count <> 0 Or LVOutros.Items.Count <> 0 Then
            'Elimina toda a previsão para o plano de manutenção
            Funções.BDDelete("DELETE FROM PrevisaoBiblio WHERE UltPlnMan = " & CodPlan)
        End If

        If LVFerramentas.Items.Count <> 0 Then
            'Elimina as ferramentas
            Funções.BDDelete("DELETE FROM FerrBiblio WHERE UltPlnMan = " & CodPlan)
        End If

        If LVDocumentos.Items.Count <> 0 Then
            'Elimina os documentos associados
            Funções.BDDelete("DELETE FROM LinksBiblio WHERE UltPlnMan = " & CodPlan)
        End If

        'Elimina o plano de manutenção da base de dados
        If Funções.BDDelete("DELETE FROM Biblioteca WHERE UltPlnMan = " & CodPlan) Then
            ' The audit log rows for RegLogAuditBiblioteca are removed only after the plan row
            ' delete succeeded and only when RegAlteracoes.RegAlteracoes is set.
            If RegAlteracoes.RegAlteracoes Then
                Funções.BDDelete("DELETE FROM LogAuditBiblioteca WHERE UltAptLog = " & RegLogAuditBiblioteca)
            End If
        Else
            Return False
        End If
        Return True
    End Function

    '*****************************************************************
    'Calcula o total do custo que irá ser manutenir os bens associados ás tarefas de manutenção   
    '******************************************************************
    Public Sub CalcularCustoArtigos()
        ' Sums column 4 of every article row, and any text IsNumeric rejects adds 0, so rows
        ' holding 10, 5 and an empty cell give 15. Called after a row is removed so CustoArtigos
        ' follows the list.
        Dim CustoArt As Double = 0
        For Each Item As ListViewItem In LVArtigos.Items
            CustoArt += If(IsNumeric(Item.SubItems(4).Text), CDbl(Item.SubItems(4).Text), 0)
        Next
        CustoArtigos.Text = CustoArt.ToDecimal
    End Sub

    '*****************************************************************'
    'Calcula o total dos custos da Mão de Obra associados ao plano de Manutenção  
    '******************************************************************
    Public Sub CalcularCustoMaoObra()
        Dim CustoMObra As Double = 0
        ' HH is a form field reset here and rebuilt from column 1, while the cost comes from
        ' column 2. For example, rows with column 1 at 4 and 2 and column 2 at 100 and 60 leave HH
        ' at 6 and the total at 160.
        HH = 0
        For Each Item As ListViewItem In LVMaoObra.Items
            HH += If(IsNumeric(Item.SubItems(1).Text), CDbl(Item.SubItems(1).Text), 0)
            CustoMObra += If(IsNumeric(Item.SubItems(2).Text), CDbl(Item.SubItems(2).Text), 0)
        Next
        CustoMaoObra.Text = CustoMObra.ToDecimal
    End Sub

    Public Sub CalcularCustoOutros()
        ' Same summing as the other totals, reading column 3 of each LVOutros row, with
        ' non-numeric cells adding 0.
        Dim CustoOut As Double = 0
        For Each Item As ListViewItem In LVOutros.Items
            CustoOut += If(IsNumeric(Item.SubItems(3).Text), CDbl(Item.SubItems(3).Text), 0)
        Next
        CustoOutros.Text = CustoOut.ToDecimal
    End Sub

    '**************************************************************************
    ' Carregar o tipo de objecto
    '**************************************************************************
    Public Sub CarregarTipoObjecto()
        Dim LocalRegTObjecto = Me.RegTipoObjecto
        ' The record is reloaded through Parametros.CarregarTipoObjecto only when its code is
        ' empty or differs from the code held in CodTipoObjecto.Tag; otherwise the loaded record
        ' is reused.
        If String.IsNullOrEmpty(LocalRegTObjecto.CodTipoObjecto) OrElse LocalRegTObjecto.CodTipoObjecto <> CodTipoObjecto.Tag Then
            LocalRegTObjecto.CodTipoObjecto = CodTipoObjecto.Tag
            Parametros.CarregarTipoObjecto(RegTipoObjecto)
        End If
        ' Tag and Text are rewritten from the record, so after a load both show the record's code.
        CodTipoObjecto.Tag = LocalRegTObjecto.CodTipoObjecto
        CodTipoObjecto.Text = LocalRegTObjecto.CodTipoObjecto
        DscTipoObjecto.Text = LocalRegTObjecto.Texto.ToUpper
        ' The previous and final task boxes only stay usable when no object type is set. Choosing
        ' a type unticks and disables both, while an empty type keeps their current state and
        ' enables them.
        CBTarefaPrevia.Checked = LocalRegTObjecto.CodTipoObjecto = "" AndAlso CBTarefaPrevia.Checked
        CBTarefaPrevia.Enabled = LocalRegTObjecto.CodTipoObjecto = ""
        CBTarefaFinal.Checked = LocalRegTObjecto.CodTipoObjecto = "" AndAlso CBTarefaFinal.Checked
        CBTarefaFinal.Enabled = LocalRegTObjecto.CodTipoObjecto = ""
        ' Plan codes are regenerated only when Alterar is set, and then only for the three Tag
        ' modes below.
        If Alterar Then
            If Tag = "AbrirPlanManut" Then
                ' When opening an existing plan, a type other than TObjecto gets a new number from
                ' Funções.CalcularCódigoPlanManut, while returning to TObjecto restores
                ' NSequencial. For example, TObjecto "B" with NSequencial 7 gives CodPlanManut
                ' "B-7". An empty type blanks both codes.
                If LocalRegTObjecto.CodTipoObjecto <> TObjecto Then
                    CodEstrutura.Text = If(LocalRegTObjecto.CodTipoObjecto <> "", Funções.CalcularCódigoPlanManut(LocalRegTObjecto.CodTipoObjecto), "")
                    CodPlanManut.Text = If(LocalRegTObjecto.CodTipoObjecto <> "", LocalRegTObjecto.CodTipoObjecto & "-" & CodEstrutura.Text, "")
                Else
                    CodEstrutura.Text = NSequencial
                    CodPlanManut.Text = TObjecto & "-" & NSequencial
                End If
            End If
            ' New and repeated plans always get a newly calculated number for a non-empty type,
            ' joined as type, hyphen, number.
            If Tag = "IncluirPlanManut" Or Tag = "RepetirPlanManut" Then
                CodEstrutura.Text = If(LocalRegTObjecto.CodTipoObjecto <> "", Funções.CalcularCódigoPlanManut(LocalRegTObjecto.CodTipoObjecto), "")
                CodPlanManut.Text = If(LocalRegTObjecto.CodTipoObjecto <> "", LocalRegTObjecto.CodTipoObjecto & "-" & CodEstrutura.Text, "")
            End If
        End If
        LocalRegTObjecto = Nothing
    End Sub
    '**************************************************************************
    ' Carregar o tipo de Preparação
    '**************************************************************************
    Public Sub CarregarTipoPreparacao()
        Dim LocalRegTipoPrep = RegTipoPreparacao
        ' Same reload-on-change rule as the object type, keyed on CodTipoPrep.Tag. Text shows the
        ' upper-cased description, not the code.
        If String.IsNullOrEmpty(LocalRegTipoPrep.CodTipoPreparacao) OrElse LocalRegTipoPrep.CodTipoPreparacao <> CodTipoPrep.Tag Then
            LocalRegTipoPrep.CodTipoPreparacao = CodTipoPrep.Tag
            Parametros.CarregarTipoPreparacao(RegTipoPreparacao)
        End If
        CodTipoPrep.Tag = LocalRegTipoPrep.CodTipoPreparacao
        CodTipoPrep.Text = LocalRegTipoPrep.Texto.ToUpper
        LocalRegTipoPrep = Nothing
    End Sub
    '*****************************************************************************
    '   Excluir registo de artigo no plano manutenção
    '*****************************************************************************

    Public Sub ExcluirRegArtigo()
        With LVArtigos
            If .SelectedItems.Count <> 0 Then
                ' Rows drawn in gray are refused with a message instead of being deleted.
                If .SelectedItems(0).ForeColor <> Color.Gray Then
                    If MsgBox(Funções.LoadString("F0682") & " " & .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text & " ?", vbQuestion + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' The row's Tag holds its UltAptPrv key, and the CodPlan condition limits
                        ' the delete to this plan. The list row is removed only if BDDelete
                        ' reports success.
                        If Funções.BDDelete("DELETE FROM PrevisaoBiblio WHERE UltAptPrv = " & .SelectedItems.Item(0).Tag & " AND UltPlnMan = " & CodPlan) Then
                            Dim Index As Integer = .SelectedItems.Item(0).Index
                            .Items.RemoveAt(Index)
                            If .Items.Count <> 0 Then
                                ' Keeps a selection after removal. Deleting the last of four rows
                                ' (index 3) leaves three, so Index becomes 2; an emptied list
                                ' selects nothing.
                                If .Items.Count <= Index Then Index = .Items.Count - 1
                                .Items(Index).Selected = True
                                .Items(Index).Focused = True
                            End If
                            ' PrevAlterado marks the PrevisaoBiblio-backed lists as changed, and
                            ' Aplicar is enabled so the change can be applied.
                            CalcularCustoArtigos()
                            PrevAlterado = True
                            Aplicar.Enabled = True
                        End If
                    End If
                Else
                    MsgBox(Funções.LoadString("F1114"), vbExclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0683"), vbInformation, Funções.LoadString("F0020"))
            End If
            ' Focus returns to the list on every path, including cancel and no selection.
            .Select()
            .Focus()
        End With
    End Sub

    '*****************************************************************************
    '   Excluir registo de um documento no plano manutenção
    '*****************************************************************************
    Public Sub ExcluirRegDocumento()
        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                ' The selected row is matched to the Documentos collection by the name in column
                ' 1. With no match the method does nothing but refocus the list.
                Dim Documento As URLDoc = Documentos.FirstOrDefault(Function(item) item.NomDocMto = .SelectedItems(0).SubItems(1).Text)
                If Documento IsNot Nothing Then
                    ' URLDocMto chooses which confirmation text is loaded.
                    If MsgBox(Funções.LoadString(If(Documento.URLDocMto, "F5226", "F0668")) & " " & .SelectedItems.Item(0).SubItems(1).Text & " ?", vbQuestion + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' The delete uses the document's UltAptDoc key alone, without a CodPlan
                        ' condition.
                        If Funções.BDDelete("DELETE FROM LinksBiblio WHERE UltAptDoc = " & Documento.UltAptDoc) Then
                            Dim Index As Integer = .SelectedItems.Item(0).Index
                            .Items.RemoveAt(Index)
                            If .Items.Count <> 0 Then
                                If .Items.Count <= Index Then Index = .Items.Count - 1
                                .Items(Index).Selected = True
                                .Items(Index).Focused = True
                            End If
                            ' Removing the entry from Documentos keeps that collection matching
                            ' the list view once the row is gone.
                            Documentos.Remove(Documento)
                            DocAlterado = True
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    '*****************************************************************************
    '   Excluir registo de Ferramenta  do plano manutenção
    '*****************************************************************************

    Public Sub ExcluirRegFerramenta()
        With LVFerramentas
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F4222") & " " & .SelectedItems.Item(0).Text & " ?", vbQuestion + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Tools use FerrBiblio with the same UltAptPrv and CodPlan keys. No cost total
                    ' depends on them, so only FerrAlterado and Aplicar change.
                    If Funções.BDDelete("DELETE FROM FerrBiblio WHERE UltAptPrv = " & .SelectedItems.Item(0).Tag & " AND UltPlnMan = " & CodPlan) Then
                        Dim Index As Integer = .SelectedItems.Item(0).Index
                        .Items.RemoveAt(Index)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= Index Then Index = .Items.Count - 1
                            .Items(Index).Selected = True
                            .Items(Index).Focused = True
                        End If
                        FerrAlterado = True
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F4220"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    '*****************************************************************************
    '   Excluir registo de mão de obra do plano manutenção
    '*****************************************************************************

    Public Sub ExcluirRegMaoObra()
        With LVMaoObra
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F0684") & " " & .SelectedItems.Item(0).Text & " ?", vbQuestion + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Labour rows share PrevisaoBiblio with articles and others. After removal,
                    ' CalcularCustoMaoObra refreshes both the cost text and HH.
                    If Funções.BDDelete("DELETE FROM PrevisaoBiblio WHERE UltAptPrv = " & .SelectedItems.Item(0).Tag & " AND UltPlnMan = " & CodPlan) Then
                        Dim Index As Integer = .SelectedItems.Item(0).Index
                        .Items.RemoveAt(Index)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= Index Then Index = .Items.Count - 1
                            .Items(Index).Selected = True
                            .Items(Index).Focused = True
                        End If
                        CalcularCustoMaoObra()
                        PrevAlterado = True
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0679"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    '*****************************************************************************
    '   Excluir registo de outros do  plano manutenção
    '*****************************************************************************

    Public Sub ExcluirRegOutro()
        With Me.LVOutros
            If .SelectedItems.Count <> 0 Then
                ' The prompt names the row by its first column and column 2.
                If MsgBox(Funções.LoadString("F0685") & " " & .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(2).Text & " ?", vbQuestion + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    If Funções.BDDelete("DELETE FROM PrevisaoBiblio WHERE UltAptPrv = " & .SelectedItems.Item(0).Tag & " AND UltPlnMan = " & CodPlan) Then
                        Dim Index As Integer = .SelectedItems.Item(0).Index
                        .Items.RemoveAt(Index)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= Index Then Index = .Items.Count - 1
                            .Items(Index).Selected = True
                            .Items(Index).Focused = True
                        End If
                        ' Recomputes CustoOutros from the remaining rows before flagging
                        ' PrevAlterado.
                        CalcularCustoOutros()
                        PrevAlterado = True
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0680"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
End Class
