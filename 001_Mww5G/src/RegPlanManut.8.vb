' Saves a maintenance plan to the Biblioteca table and keeps the plan list on SelBiblioPlanManut
' in step with it. It also creates the empty row a new plan starts from, opens the child dialogs
' for articles, documents, tools, labour and other items, and loads the documents and tools lists.
' CodPlan is the shared key that every method here uses to reach the record. IncluirPlanManut sets
' CodPlan and inserts the row. GravarPlanManut updates by UltPlnMan = CodPlan even when including,
' so the row must already exist. Me.Tag chooses the mode, and the child dialogs report changes
' through RegAlterado, which each caller here reads and resets.
Imports System.ComponentModel
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegPlanManut
    Inherits System.Windows.Forms.Form

#Region "Parte II: Declaração de variáveis"
#End Region

#Region "Parte III: Declaração de variáveis públicas"
#End Region

#Region "Parte IV: Declaração de variáveis privadas"
#End Region

#Region "Parte VII: Declaração de variáveis com âmbito de módulo"
#End Region

#Region "Parte IX - Métodos de Controle"
    ''' <summary>
    ''' Returns True only when ValidarDados passes and the database update succeeds for a Tag of
    ''' "AbrirPlanManut", "IncluirPlanManut" or "RepetirPlanManut". Any other Tag, or a failed
    ''' update, falls through to False. Each field becomes a parameter and is also copied into
    ''' LogPrepDestino, so the audit log and the row get the same values.
    ''' </summary>
    Public Function GravarPlanManut() As Boolean
        If ValidarDados() Then
            ' In VB, Param(50) declares 51 slots, matching indices 0 to 50 filled below. Adding a
            ' column means raising this bound and appending at index 51.
            Dim Param(50) As Functions.Param
            ' A fresh log object keyed by CodPlan is built on each save. In edit mode it is later
            ' compared with LogPrepOrigem to record which fields changed.
            LogPrepDestino = New LogBiblioteca With {.UltPlnMan = CodPlan}
            Param(0).Campo = "CodTipObj"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodTipoObjecto.Text
            LogPrepDestino.CodTipObj = CodTipoObjecto.Text
            Param(1).Campo = "NroPlnMan"
            Param(1).Tipo = DbType.Double
            Param(1).Valor = CodEstrutura.Text
            ' The parameter gets the raw text, while the log gets 0 for empty text. For example,
            ' "" stores 0 in the log. A non-numeric text makes CInt throw before any database
            ' call.
            LogPrepDestino.NroPlnMan = If(Not String.IsNullOrEmpty(CodEstrutura.Text), CInt(CodEstrutura.Text), 0)
            Param(2).Campo = "CodPlnMan"
            Param(2).Tipo = DbType.String
            Param(2).Valor = CodPlanManut.Text
            LogPrepDestino.CodPlnMan = CodPlanManut.Text
            ' Indices 3 to 23 hold the plan description in each language, taken from DscParam.
            ' Portuguese goes to the unsuffixed column DscPlnMan at index 17, not to a suffixed
            ' one.
            Param(3).Campo = "DscPlnManBA"
            Param(3).Tipo = DbType.String
            Param(3).Valor = DscParam.DescricaoBA
            LogPrepDestino.DscPlnManBA = DscParam.DescricaoBA
            Param(4).Campo = "DscPlnManBR"
            Param(4).Tipo = DbType.String
            Param(4).Valor = DscParam.DescricaoBR
            LogPrepDestino.DscPlnManBR = DscParam.DescricaoBR
            Param(5).Campo = "DscPlnManCN"
            Param(5).Tipo = DbType.String
            Param(5).Valor = DscParam.DescricaoCN
            LogPrepDestino.DscPlnManCN = DscParam.DescricaoCN
            Param(6).Campo = "DscPlnManCZ"
            Param(6).Tipo = DbType.String
            Param(6).Valor = DscParam.DescricaoCZ
            LogPrepDestino.DscPlnManCZ = DscParam.DescricaoCZ
            Param(7).Campo = "DscPlnManDE"
            Param(7).Tipo = DbType.String
            Param(7).Valor = DscParam.DescricaoDE
            LogPrepDestino.DscPlnManDE = DscParam.DescricaoDE
            Param(8).Campo = "DscPlnManEN"
            Param(8).Tipo = DbType.String
            Param(8).Valor = DscParam.DescricaoEN
            LogPrepDestino.DscPlnManEN = DscParam.DescricaoEN
            Param(9).Campo = "DscPlnManES"
            Param(9).Tipo = DbType.String
            Param(9).Valor = DscParam.DescricaoES
            LogPrepDestino.DscPlnManES = DscParam.DescricaoES
            Param(10).Campo = "DscPlnManFR"
            Param(10).Tipo = DbType.String
            Param(10).Valor = DscParam.DescricaoFR
            LogPrepDestino.DscPlnManFR = DscParam.DescricaoFR
            Param(11).Campo = "DscPlnManHR"
            Param(11).Tipo = DbType.String
            Param(11).Valor = DscParam.DescricaoHR
            LogPrepDestino.DscPlnManHR = DscParam.DescricaoHR
            Param(12).Campo = "DscPlnManHU"
            Param(12).Tipo = DbType.String
            Param(12).Valor = DscParam.DescricaoHU
            LogPrepDestino.DscPlnManHU = DscParam.DescricaoHU
            Param(13).Campo = "DscPlnManIT"
            Param(13).Tipo = DbType.String
            Param(13).Valor = DscParam.DescricaoIT
            LogPrepDestino.DscPlnManIT = DscParam.DescricaoIT
            Param(14).Campo = "DscPlnManNL"
            Param(14).Tipo = DbType.String
            Param(14).Valor = DscParam.DescricaoNL
            LogPrepDestino.DscPlnManNL = DscParam.DescricaoNL
            Param(15).Campo = "DscPlnManNO"
            Param(15).Tipo = DbType.String
            Param(15).Valor = DscParam.DescricaoNO
            LogPrepDestino.DscPlnManNO = DscParam.DescricaoNO
            Param(16).Campo = "DscPlnManPL"
            Param(16).Tipo = DbType.String
            Param(16).Valor = DscParam.DescricaoPL
            LogPrepDestino.DscPlnManPL = DscParam.DescricaoPL
            Param(17).Campo = "DscPlnMan"
            Param(17).Tipo = DbType.String
            Param(17).Valor = DscParam.DescricaoPT
            LogPrepDestino.DscPlnMan = DscParam.DescricaoPT
            Param(18).Campo = "DscPlnManRO"
            Param(18).Tipo = DbType.String
            Param(18).Valor = DscParam.DescricaoRO
            LogPrepDestino.DscPlnManRO = DscParam.DescricaoRO
            Param(19).Campo = "DscPlnManRU"
            Param(19).Tipo = DbType.String
            Param(19).Valor = DscParam.DescricaoRU
            LogPrepDestino.DscPlnManRU = DscParam.DescricaoRU
            Param(20).Campo = "DscPlnManSA"
            Param(20).Tipo = DbType.String
            Param(20).Valor = DscParam.DescricaoSA
            LogPrepDestino.DscPlnManSA = DscParam.DescricaoSA
            Param(21).Campo = "DscPlnManSR"
            Param(21).Tipo = DbType.String
            Param(21).Valor = DscParam.DescricaoSR
            LogPrepDestino.DscPlnManSR = DscParam.DescricaoSR
            Param(22).Campo = "DscPlnManTH"
            Param(22).Tipo = DbType.String
            Param(22).Valor = DscParam.DescricaoTH
            LogPrepDestino.DscPlnManTH = DscParam.DescricaoTH
            Param(23).Campo = "DscPlnManVN"
            Param(23).Tipo = DbType.String
            Param(23).Valor = DscParam.DescricaoVN
            LogPrepDestino.DscPlnManVN = DscParam.DescricaoVN
            Param(24).Campo = "TdmPlnMan"
            Param(24).Tipo = DbType.Double
            Param(24).Valor = TDM.Text
            ' Unlike NroPlnMan above, there is no empty check before CDbl here, so TDM.Text must
            ' already hold a number when this runs.
            LogPrepDestino.TdmPlnMan = CDbl(TDM.Text)
            Param(25).Campo = "CodTipPrd"
            Param(25).Tipo = DbType.String
            ' The preparation type code is read from the control's Tag, not from its displayed
            ' text.
            Param(25).Valor = CodTipoPrep.Tag
            LogPrepDestino.CodTipPrd = CStr(CodTipoPrep.Tag)
            Param(26).Campo = "CriPlnMan"
            Param(26).Tipo = DbType.Double
            ' The stored criticality is the combo's position, so reordering CBCriticidade items
            ' changes the meaning of saved values. With nothing selected, SelectedIndex is -1.
            Param(26).Valor = CBCriticidade.SelectedIndex
            LogPrepDestino.CriPlnMan = CBCriticidade.SelectedIndex
            Param(27).Campo = "TrfPrevia"
            Param(27).Tipo = DbType.Boolean
            Param(27).Valor = CBTarefaPrevia.Checked
            LogPrepDestino.TrfPrevia = CBTarefaPrevia.Checked
            Param(28).Campo = "TrfFinal"
            Param(28).Tipo = DbType.Boolean
            Param(28).Valor = CBTarefaFinal.Checked
            ' The log keeps the text form "True" or "False" here, while TrfPrevia above is logged
            ' as a Boolean.
            LogPrepDestino.TrfFinal = CStr(CBTarefaFinal.Checked)
            Param(29).Campo = "FlgActivo"
            Param(29).Tipo = DbType.Boolean
            ' The checkbox marks inactivity, so the stored flag is its inverse: ticking CBInactivo
            ' saves FlgActivo = False.
            Param(29).Valor = Not CBInactivo.Checked
            LogPrepDestino.FlgActivo = Not CBInactivo.Checked
            ' Indices 30 to 50 repeat the language order of 3 to 23 for the task text from
            ' DscTarefa. Portuguese again maps to the unsuffixed TxtPlnMan at index 44.
            Param(30).Campo = "TxtPlnManBA"
            Param(30).Tipo = DbType.String
            Param(30).Valor = DscTarefa.DescricaoBA
            LogPrepDestino.TxtPlnManBA = DscTarefa.DescricaoBA
            Param(31).Campo = "TxtPlnManBR"
            Param(31).Tipo = DbType.String
            Param(31).Valor = DscTarefa.DescricaoBR
            LogPrepDestino.TxtPlnManBR = DscTarefa.DescricaoBR
            Param(32).Campo = "TxtPlnManCN"
            Param(32).Tipo = DbType.String
            Param(32).Valor = DscTarefa.DescricaoCN
            LogPrepDestino.TxtPlnManCN = DscTarefa.DescricaoCN
            Param(33).Campo = "TxtPlnManCZ"
            Param(33).Tipo = DbType.String
            Param(33).Valor = DscTarefa.DescricaoCZ
            LogPrepDestino.TxtPlnManCZ = DscTarefa.DescricaoCZ
            Param(34).Campo = "TxtPlnManDE"
            Param(34).Tipo = DbType.String
            Param(34).Valor = DscTarefa.DescricaoDE
            LogPrepDestino.TxtPlnManDE = DscTarefa.DescricaoDE
            Param(35).Campo = "TxtPlnManEN"
            Param(35).Tipo = DbType.String
            Param(35).Valor = DscTarefa.DescricaoEN
            LogPrepDestino.TxtPlnManEN = DscTarefa.DescricaoEN
            Param(36).Campo = "TxtPlnManES"
            Param(36).Tipo = DbType.String
            Param(36).Valor = DscTarefa.DescricaoES
            LogPrepDestino.TxtPlnManES = DscTarefa.DescricaoES
            Param(37).Campo = "TxtPlnManFR"
            Param(37).Tipo = DbType.String
            Param(37).Valor = DscTarefa.DescricaoFR
            LogPrepDestino.TxtPlnManFR = DscTarefa.DescricaoFR
            Param(38).Campo = "TxtPlnManHR"
            Param(38).Tipo = DbType.String
            Param(38).Valor = DscTarefa.DescricaoHR
            LogPrepDestino.TxtPlnManHR = DscTarefa.DescricaoHR
            Param(39).Campo = "TxtPlnManHU"
            Param(39).Tipo = DbType.String
            Param(39).Valor = DscTarefa.DescricaoHU
            LogPrepDestino.TxtPlnManHU = DscTarefa.DescricaoHU
            Param(40).Campo = "TxtPlnManIT"
            Param(40).Tipo = DbType.String
            Param(40).Valor = DscTarefa.DescricaoIT
            LogPrepDestino.TxtPlnManIT = DscTarefa.DescricaoIT
            Param(41).Campo = "TxtPlnManNL"
            Param(41).Tipo = DbType.String
            Param(41).Valor = DscTarefa.DescricaoNL
            LogPrepDestino.TxtPlnManNL = DscTarefa.DescricaoNL
            Param(42).Campo = "TxtPlnManNO"
            Param(42).Tipo = DbType.String
            Param(42).Valor = DscTarefa.DescricaoNO
            LogPrepDestino.TxtPlnManNO = DscTarefa.DescricaoNO
            Param(43).Campo = "TxtPlnManPL"
            Param(43).Tipo = DbType.String
            Param(43).Valor = DscTarefa.DescricaoPL
            LogPrepDestino.TxtPlnManPL = DscTarefa.DescricaoPL
            Param(44).Campo = "TxtPlnMan"
            Param(44).Tipo = DbType.String
            Param(44).Valor = DscTarefa.DescricaoPT
            LogPrepDestino.TxtPlnMan = DscTarefa.DescricaoPT
            Param(45).Campo = "TxtPlnManRO"
            Param(45).Tipo = DbType.String
            Param(45).Valor = DscTarefa.DescricaoRO
            LogPrepDestino.TxtPlnManRO = DscTarefa.DescricaoRO
            Param(46).Campo = "TxtPlnManRU"
            Param(46).Tipo = DbType.String
            Param(46).Valor = DscTarefa.DescricaoRU
            LogPrepDestino.TxtPlnManRU = DscTarefa.DescricaoRU
            Param(47).Campo = "TxtPlnManSA"
            Param(47).Tipo = DbType.String
            Param(47).Valor = DscTarefa.DescricaoSA
            LogPrepDestino.TxtPlnManSA = DscTarefa.DescricaoSA
            Param(48).Campo = "TxtPlnManSR"
            Param(48).Tipo = DbType.String
            Param(48).Valor = DscTarefa.DescricaoSR
            LogPrepDestino.TxtPlnManSR = DscTarefa.DescricaoSR
            Param(49).Campo = "TxtPlnManTH"
            Param(49).Tipo = DbType.String
            Param(49).Valor = DscTarefa.DescricaoTH
            LogPrepDestino.TxtPlnManTH = DscTarefa.DescricaoTH
            Param(50).Campo = "TxtPlnManVN"
            Param(50).Tipo = DbType.String
            Param(50).Valor = DscTarefa.DescricaoVN
            LogPrepDestino.TxtPlnManVN = DscTarefa.DescricaoVN
            If Me.Tag = "AbrirPlanManut" Then
                ' Edit mode passes Utilizador to the update. The change comparison runs only when
                ' RegAlteracoes.RegAlteracoes is on, and ActualizarFMPOT follows any successful
                ' save.
                If Funções.BDActualizar("Biblioteca", Param, "UltPlnMan = " & CodPlan, Utilizador) Then
                    If RegAlteracoes.RegAlteracoes Then LogAudit.CompararPreparacoes(LogPrepOrigem, LogPrepDestino)
                    ActualizarFMPOT()
                    ' Reg must be the index of the list row this plan was opened from, because
                    ' that row is refreshed in place rather than re-added.
                    With SelBiblioPlanManut.LVParam.Items(Reg)
                        .Text = CodPlanManut.Text.Trim
                        .SubItems(1).Text = DscPlanManut.Text.Trim
                        .SubItems(2).Text = RegTipoObjecto.Texto
                        ' An empty preparation type text is written as "" so the subitem never
                        ' receives a null.
                        .SubItems(3).Text = If(Not String.IsNullOrEmpty(RegTipoPreparacao.Texto), RegTipoPreparacao.Texto, "")
                        .ForeColor = If(CBInactivo.Checked, Color.Gray, SystemColors.WindowText)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                    Return True
                End If
            ElseIf Me.Tag = "IncluirPlanManut" Or Me.Tag = "RepetirPlanManut" Then
                ' Include and repeat also issue an update, not an insert, because IncluirPlanManut
                ' already inserted the row carrying CodPlan. This call passes no Utilizador,
                ' unlike the edit branch.
                If Funções.BDActualizar("Biblioteca", Param, "UltPlnMan = " & CodPlan) Then
                    ' The item's Tag carries CodPlan, which links the new list row back to its
                    ' database record.
                    Dim obItem As New ListViewItem With {.Tag = CodPlan, .Text = CodPlanManut.Text.Trim}
                    obItem.SubItems.Add(DscPlanManut.Text.Trim)
                    obItem.SubItems.Add(RegTipoObjecto.Texto)
                    obItem.SubItems.Add(If(Not String.IsNullOrEmpty(RegTipoPreparacao.Texto), RegTipoPreparacao.Texto, ""))
                    obItem.ForeColor = If(CBInactivo.Checked, Color.Gray, SystemColors.WindowText)
                    ' Items.Add returns the item it added. The guard below only selects and
                    ' scrolls to it when a non-null item comes back.
                    obItem = SelBiblioPlanManut.LVParam.Items.Add(obItem)
                    If obItem IsNot Nothing Then
                        obItem.Selected = True
                        obItem.Focused = True
                        obItem.EnsureVisible()
                    End If
                    With SelBiblioPlanManut
                        ' The new plan is added to a print condition only when one already exists,
                        ' by OR-ing it in. For example, "{X} = 5" becomes "{X} = 5 OR
                        ' {Biblioteca.UltPlnMan} = 12" for CodPlan 12. The printed filter text
                        ' gains a line with resource F0492 and the plan code.
                        If .CondImprimir <> "" Then
                            .CondImprimir += " OR {Biblioteca.UltPlnMan} = " & CodPlan
                            .FiltroPlanoManut += Environment.NewLine & Funções.LoadString("F0492") & " " & CodPlanManut.Text.Trim
                        End If
                    End With
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Asks Funções for a new internal plan code, stores it in the shared CodPlan and inserts a row
    ''' holding only UltPlnMan. It returns True only if the insert succeeds. CodPlan keeps the new
    ''' code even when the insert fails.
    ''' </summary>
    Public Function IncluirPlanManut() As Boolean
        Dim Param(0) As Functions.Param
        CodPlan = Funções.CalcularCódigoPlanManutInterno()
        Param(0).Campo = "UltPlnMan"
        Param(0).Tipo = DbType.Double
        Param(0).Valor = CodPlan
        If Funções.BDInserir("Biblioteca", Param, Utilizador) Then Return True
        Return False
    End Function

    Public Sub IncluirRegArtigo()
        ' The article dialog gets the current CodPlan and an unlocked record, so it must run after
        ' CodPlan is set.
        Dim RgFMPArtigo As New RegFMPArtigo With {.Tag = "IncluirPlanArtigo", .CodFicha = CodPlan, .RegBloqueado = False}
        RgFMPArtigo.ShowDialog()
        ' RegAlterado is read after the modal dialog closes and reset here, so each dialog's
        ' change is counted once. Article changes enable Aplicar, recompute article costs and mark
        ' PrevAlterado.
        If RegAlterado Then
            Aplicar.Enabled = True
            CalcularCustoArtigos()
            PrevAlterado = True
            RegAlterado = False
        End If
        ' Focus goes back to the article list whether or not anything changed in the dialog.
        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

    Public Sub IncluirRegDocumento()
        ' The document dialog is opened with Tag "IncluirPlanManut" and the plan key. A reported
        ' change only enables Aplicar and sets DocAlterado; no costs are recomputed.
        Dim FrmRegDoc As New RegURLDoc With {.Tag = "IncluirPlanManut", .CodPlan = CodPlan}
        FrmRegDoc.ShowDialog()
        If RegAlterado Then
            Aplicar.Enabled = True
            DocAlterado = True
            RegAlterado = False
        End If
        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub

    Public Sub IncluirRegFerramenta()
        ' Tools pass the plan key as CodIntRegisto, not CodFicha. A change sets FerrAlterado and,
        ' like documents, triggers no cost recalculation.
        Dim FrmRegFerr As New RegFMPFerramenta With {.Tag = "IncluirPlanFerramenta", .CodIntRegisto = CodPlan, .RegBloqueado = False}
        FrmRegFerr.ShowDialog()
        If RegAlterado Then
            Aplicar.Enabled = True
            FerrAlterado = True
            RegAlterado = False
        End If
        LVFerramentas.Select()
        LVFerramentas.Focus()
    End Sub

    Public Sub IncluirRegMaoObra()
        Dim RgFMPMObra As New RegFMPMaoObra With {.Tag = "IncluirPlanMaoObra", .CodFicha = CodPlan, .RegBloqueado = False}
        RgFMPMObra.ShowDialog()
        ' Labour changes follow the article pattern: enable Aplicar, recompute labour cost and
        ' mark PrevAlterado before clearing RegAlterado.
        If RegAlterado Then
            Aplicar.Enabled = True
            CalcularCustoMaoObra()
            PrevAlterado = True
            RegAlterado = False
        End If
        LVMaoObra.Select()
        LVMaoObra.Focus()
    End Sub

    Public Sub IncluirRegOutro()
        Dim RgFMPOutros As New RegFMPOutros With {.Tag = "IncluirPlanOutros", .CodFicha = CodPlan, .RegBloqueado = False}
        RgFMPOutros.ShowDialog()
        ' Other items follow the same pattern, recomputing their own cost and marking
        ' PrevAlterado.
        If RegAlterado Then
            Aplicar.Enabled = True
            CalcularCustoOutros()
            PrevAlterado = True
            RegAlterado = False
        End If
        LVOutros.Select()
        LVOutros.Focus()
    End Sub

    ''' <summary>
    ''' Looks up the internal key UltPlnMan for a plan code. It returns -1 when the query gives no
    ''' table, no row, a null value or a value that fails conversion to Integer. If several rows
    ''' share the code, only the first row is used.
    ''' </summary>
    Public Function LerCodBiblioteca(ByVal CodBiblio As String) As Integer
        Dim Ultimo As Integer = -1
        ' FixString is applied to the code before it is concatenated into the SQL text.
        Using BDPend As DataSet = Funções.BDSelect("SELECT UltPlnMan FROM Biblioteca WHERE CodPlnMan = '" + Funções.FixString(CodBiblio) + "'")
            If BDPend.Tables.Count <> 0 Then
                If BDPend.Tables(0).Rows.Count <> 0 Then
                    Try
                        With BDPend.Tables(0).Rows(0)
                            ' The item is converted to Integer implicitly, and a failing
                            ' conversion lands in the Catch below, giving -1.
                            Ultimo = If(Not .IsNull("UltPlnMan"), .Item("UltPlnMan"), -1)
                        End With
                    Catch ex As Exception
                        Ultimo = -1
                    End Try
                End If
            End If
            BDPend.Clear()
        End Using
        Return Ultimo
    End Function

    ''' <summary>
    ''' Loads the document links into both LVDocumentos and the Documentos collection in one pass.
    ''' Each list row's Tag, UltAptDoc, therefore matches a URLDoc entry. Tag "AbrirOT" reads a work
    ''' order's links by CodOTPlan and CodOT; any other Tag reads the plan's links by CodPlan.
    ''' </summary>
    Public Sub LerDocumentos()
        Dim StrDoc As String = ""
        Dim PrintedRows As System.Collections.Generic.List(Of ListViewItem) = New System.Collections.Generic.List(Of ListViewItem)
        LVDocumentos.Items.Clear()
        ' The sorter is removed and BeginUpdate is called so the bulk load below does not trigger
        ' sorting or repainting. Both are restored at the end.
        LVDocumentos.ListViewItemSorter = Nothing
        LVDocumentos.BeginUpdate()
        Documentos.Clear()
        If Me.Tag = "AbrirOT" Then
            StrDoc = "SELECT UltAptDoc, CodDocMto, URLDocMto, NomDocMto FROM LinksOts WHERE UltAptTrf = " & CodOTPlan & " AND CodOrdClb = '" & Funções.FixString(CodOT) & "'"
        Else
            StrDoc = "SELECT UltAptDoc, CodDocMto, URLDocMto, NomDocMto FROM LinksBiblio WHERE UltPlnMan = " & CodPlan
        End If
        Using BDDocumentos As DataSet = Funções.BDSelect(StrDoc)
            If BDDocumentos.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In BDDocumentos.Tables(0).Rows
                        With Row
                            ' Null code or name columns become "". UltAptDoc is read without a
                            ' null check.
                            Dim printedRow As New ListViewItem() With {.Tag = Row("UltAptDoc"), .Text = If(Not Row.IsNull("CodDocMto"), Row("CodDocMto"), "")}
                            printedRow.SubItems.Add(If(Not .IsNull("NomDocMto"), .Item("NomDocMto"), ""))
                            PrintedRows.Add(printedRow)
                            Documentos.Add(New URLDoc() With {.UltAptDoc = Row("UltAptDoc"),
                                .CodDocMto = If(Not Row.IsNull("CodDocMto"), Row("CodDocMto"), ""),
                                .URLDocMto = If(Not Row.IsNull("URLDocMto"), CBool(Row("URLDocMto")), False),
                                .NomDocMto = If(Not Row.IsNull("NomDocMto"), Row("NomDocMto"), "")})
                        End With
                    Next
                    ' Rows are added in one call after the loop. An exception inside the loop
                    ' skips this, leaving the list empty while Documentos keeps the entries added
                    ' before the failure.
                    LVDocumentos.Items.AddRange(PrintedRows.ToArray)
                Catch ex As Exception
                    ' Any error during loading is shown in the Erro dialog with the exception
                    ' message, and the method carries on to restore the list state.
                    Dim Erro As Erro = New Erro With {.Produto = Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            BDDocumentos.Clear()
        End Using
        PrintedRows.Clear()
        With LVDocumentos
            ' The first item in query order is selected before sorting, so after Sort the selected
            ' item may no longer be at the top.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSDocumentos
            .Sort()
            .EndUpdate()
        End With
        ' Column widths are adjusted only after EndUpdate, once the sorted items are in place.
        Funções.RedimListView(LVDocumentos)
    End Sub

    ''' <summary>
    ''' Fills LVFerramentas for CodPlan, using the same sorter removal, bulk add, first-item
    ''' selection, re-sort and resize sequence as LerDocumentos. There is no mode switch, and no
    ''' collection is filled alongside the list.
    ''' </summary>
    Public Sub LerFerramentas()
        Dim StrFerr As String = ""
        Dim DscParametros As DscParametros = New DscParametros, PrintedRows As System.Collections.Generic.List(Of ListViewItem) = New System.Collections.Generic.List(Of ListViewItem)
        LVFerramentas.Items.Clear()
        LVFerramentas.ListViewItemSorter = Nothing
        LVFerramentas.BeginUpdate()
        ' The LEFT JOIN keeps tool rows whose object type has no TipObjeto match. The description
        ' column in the select list is chosen by DscParametros for the current Idioma.
        StrFerr = "SELECT FerrBiblio.UltAptPrv, FerrBiblio.CodTipObj, " & DscParametros.DscTipObjecto(Idioma) & ", FerrBiblio.QtdFermta FROM (FerrBiblio LEFT JOIN TipObjeto ON FerrBiblio.CodTipObj = TipObjeto.CodTipObj) WHERE FerrBiblio.UltPlnMan = " & CodPlan
        Using BDFerramentas As DataSet = Funções.BDSelect(StrFerr)
            If BDFerramentas.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In BDFerramentas.Tables(0).Rows
                        With Row
                            ' A null UltAptPrv becomes an empty-string Tag, so code reading the
                            ' Tag must handle both a number and "".
                            Dim printedRow As New ListViewItem() With {.Tag = If(Not Row.IsNull("UltAptPrv"), Row("UltAptPrv"), "")}
                            ' Text is set only for a non-empty type code and is the code followed
                            ' by the language description from DscParametros. A row without a code
                            ' keeps an empty first column.
                            If (Not .IsNull("CodTipObj") AndAlso .Item("CodTipObj") <> "") Then printedRow.Text = .Item("CodTipObj") & DscParametros.DscTipObjecto(Row, Idioma, True)
                            ' A null quantity becomes 0 before CDbl and the ToDecimal extension
                            ' shape the value shown in the quantity column.
                            printedRow.SubItems.Add(CDbl(If(Not .IsNull("QtdFermta"), .Item("QtdFermta"), 0)).ToDecimal())
                            PrintedRows.Add(printedRow)
                        End With
                    Next
                    LVFerramentas.Items.AddRange(PrintedRows.ToArray)
                Catch ex As Exception
                    Dim Erro As Erro = New Erro With {.Produto = Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            BDFerramentas.Clear()
        End Using
        PrintedRows.Clear()
        With LVFerramentas
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSFerramentas
            .Sort()
            .EndUpdate()
        End With
        Funções.RedimListView(LVFerramentas)
    End Sub
#End Region

End Class
