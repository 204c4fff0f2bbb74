' Creates, saves and loads a preparation task belonging either to a maintenance sheet (table
' TarefasFicha, parent form RegFMP) or to a work order (table TarefasOts, parent form RegOT), and
' opens the dialogs that attach articles, labour, other costs and documents to it. The form's Tag
' selects the mode: a prefix "Abrir" or "Incluir" and a suffix "FMP", "OT" or "OTProxima". In
' include mode, IncluirPrepFMP or IncluirPrepOT first inserts a bare row with a newly calculated
' CodIntPrep, and GravarPrepFMP or GravarPrepOT then validates the form and updates that row by
' CodIntPrep. After a successful update, the save methods mirror the change into the parent form's
' list view and its TrfPrep collection and mark the parent as changed. LerPrepFMP and LerPrepOT
' fill the controls from the database with Alterar held False until loading ends.
Imports ObsaRen.StringFunctions
Partial Public Class RegPrep
    Inherits System.Windows.Forms.Form

    'Funções de tratamento de registos

    'Determina se os dados no ecrã foram alterados pelo utilizador

    'Variável onde fica armazenado o Idioma da base de dados

    'Variáveis do módulo com informação acerca do registo da tarefa

    'Esta variavel determina se o registo deve ser apresentado como
    ' "Alterar" (False) ou como "Rever" (true)

    'Variável que contempla o código de prep da Standard que não esteja nas FMPS

    'Essta variável do tipo ListView é usada para aceder ao ListView9 do formulário RegFMP
    'quando esse formulário é fechado após inclusão de tarefa

    'Variáveis do módulo com informação acerca do registo da ficha

    'Esta variavel é usada para aceder à ordem de trabalho para qual foi criada.

    'Estas variáveis sÃO utilizadas para determinar quando algumas propriedades
    'do formulário sÃO alteradas após gravação de registos
    '  que implique com os registos em RegistoGuias

#Region " Público (Sub/Functions/Properties) "

    ''' <summary>
    ''' Criar preparação padrão para a FMP
    ''' </summary>
    Public Function GravarPrepFMP() As Boolean
        ' In VB the bound 7 gives eight parameters, indexes 0 to 7, one per column written in the
        ' update below.
        Dim Campos(7) As ObsaRen.Functions.Param
        Dim newRow As ListViewItem

        ' When ValidarDados fails, nothing is written and the function falls through to Return
        ' False.
        If ValidarDados() Then
            ' With a checked CBPrep in include mode, CriarPrepPadrao must succeed before the sheet
            ' row is touched; on failure the whole save is abandoned and returns False.
            If Me.Tag = "IncluirPrepFMP" And CBPrep.Checked Then
                If Me.CriarPrepPadrao() = False Then Return False
            End If

            Campos(0).Campo = "CodTipPrp"
            Campos(0).Tipo = DbType.String
            ' CBPrep decides where the code goes. Example with Tag "IncluirPrepFMP" and code "X1":
            ' checked gives CodTipPrp "B", CodPlnMan "X1" and empty CodPlnPrp/DscPlnPrp; unchecked
            ' gives "P", empty CodPlnMan and CodPlnPrp "X1" with the description. In
            ' "AbrirPrepFMP" mode the result matches the unchecked case.
            If Me.Tag = "IncluirPrepFMP" And CBPrep.Checked Then
                Campos(0).Valor = "B"
            Else
                Campos(0).Valor = "P"
            End If

            Campos(1).Campo = "CodPlnMan"
            Campos(1).Tipo = DbType.String
            If Me.Tag = "IncluirPrepFMP" And CBPrep.Checked Then
                Campos(1).Valor = Me.CodPrep.Text
            Else
                Campos(1).Valor = ""
            End If

            Campos(2).Campo = "FlgPlnMan"
            Campos(2).Tipo = DbType.Boolean
            Campos(2).Valor = False

            Campos(3).Campo = "CodPlnPrp"
            Campos(3).Tipo = DbType.String
            If Me.Tag = "AbrirPrepFMP" Or (Me.Tag = "IncluirPrepFMP" And Me.CBPrep.Checked = False) Then
                Campos(3).Valor = Me.CodPrep.Text
            Else
                Campos(3).Valor = ""
            End If

            Campos(4).Campo = "DscPlnPrp"
            Campos(4).Tipo = DbType.String
            If Me.Tag = "AbrirPrepFMP" Or (Me.Tag = "IncluirPrepFMP" And Me.CBPrep.Checked = False) Then
                Campos(4).Valor = Me.DscPrep.Text
            Else
                Campos(4).Valor = ""
            End If

            Campos(5).Campo = "TdmPlnPrp"
            Campos(5).Tipo = DbType.Double
            ' TDM is sent as its text with a Double type, so the conversion is left to the update
            ' routine.
            Campos(5).Valor = Me.TDM.Text

            Campos(6).Campo = "TxtPlnMan"
            Campos(6).Tipo = DbType.String
            Campos(6).Valor = Me.Tarefas.Text

            Campos(7).Campo = "NroPlnMan"
            Campos(7).Tipo = DbType.Double
            ' In open mode the existing number NroPrep is kept, and -1 is passed as an empty
            ' value. In include mode the number follows the list, e.g. 4 rows in LV4 give 5. Any
            ' other Tag leaves Valor unset.
            If Me.Tag = "AbrirPrepFMP" Then
                Campos(7).Valor = If(NroPrep = -1, "", NroPrep)
            ElseIf Me.Tag = "IncluirPrepFMP" Then
                Campos(7).Valor = RegFMP.LV4.Items.Count + 1
            End If

            ' The filter targets the single row keyed by task and sheet code, which in include
            ' mode IncluirPrepFMP inserted earlier. If the update fails, the list view and TrfPrep
            ' are left untouched and False is returned.
            If Funções.BDActualizar("TarefasFicha", Campos, "UltAptTrf = " & Me.CodIntPrep & " AND UltAptFic = " & Me.CodIntFicha) Then

                If Me.Tag = "AbrirPrepFMP" Then
                    ' Open mode needs a selected row in LV4, the one being edited;
                    ' SelectedItems(0) throws if none is selected.
                    With RegFMP.LV4.SelectedItems(0)
                        .SubItems(1).Text = Me.CodPrep.Text.Trim
                        .SubItems(2).Text = Me.DscPrep.Text.Trim
                    End With
                    ' TDM.Tag holds the value LerPrepFMP loaded. Example: loaded 2.5 and saved 3
                    ' flags RegTDMAlterado on the parent; an equal value leaves the flag as it
                    ' was.
                    If IsNumeric(Me.TDM.Tag) Then
                        If CDbl(Me.TDM.Tag) <> CDbl(Me.TDM.Text) Then RegFMP.RegTDMAlterado = True
                    End If
                    ' Only the in-memory text for the database language Idioma is refreshed (0 EN,
                    ' 1 ES, 2 PT ... 20 SR; any other value falls back to PT). If no entry matches
                    ' CodIntPrep, nothing changes.
                    Dim Trf As ObsaRen.TarefasPrep = RegFMP.TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = Me.CodIntPrep)
                    If Trf IsNot Nothing Then
                        If Me.Idioma = 0 Then
                            Trf.TxtPlnManEN = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 1 Then
                            Trf.TxtPlnManES = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 2 Then
                            Trf.TxtPlnManPT = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 3 Then
                            Trf.TxtPlnManRO = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 4 Then
                            Trf.TxtPlnManFR = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 5 Then
                            Trf.TxtPlnManBR = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 6 Then
                            Trf.TxtPlnManRU = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 7 Then
                            Trf.TxtPlnManVN = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 8 Then
                            Trf.TxtPlnManIT = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 9 Then
                            Trf.TxtPlnManCZ = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 10 Then
                            Trf.TxtPlnManPL = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 11 Then
                            Trf.TxtPlnManNO = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 12 Then
                            Trf.TxtPlnManTH = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 13 Then
                            Trf.TxtPlnManDE = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 14 Then
                            Trf.TxtPlnManCN = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 15 Then
                            Trf.TxtPlnManSA = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 16 Then
                            Trf.TxtPlnManNL = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 17 Then
                            Trf.TxtPlnManHU = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 18 Then
                            Trf.TxtPlnManHR = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 19 Then
                            Trf.TxtPlnManBA = Me.Tarefas.Text.Trim
                        ElseIf Me.Idioma = 20 Then
                            Trf.TxtPlnManSR = Me.Tarefas.Text.Trim
                        Else
                            Trf.TxtPlnManPT = Me.Tarefas.Text.Trim
                        End If
                    End If
                End If

                If Me.Tag = "IncluirPrepFMP" Then

                    ' The row number is computed before the Add, so it equals the NroPlnMan
                    ' written above; e.g. 4 rows give "005". Tag stores CodIntPrep so the row can
                    ' be found again below.
                    newRow = New ListViewItem With {.Tag = Me.CodIntPrep,
                                                    .Text = (RegFMP.LV4.Items.Count + 1).ToString("000")}

                    With newRow
                        .SubItems.Add(Me.CodPrep.Text.Trim)
                        .SubItems.Add(Me.DscPrep.Text.Trim)
                        .SubItems.Add("")
                        .SubItems.Add(Funções.LoadString("F0068"))
                        .Checked = False
                    End With

                    RegFMP.LV4.Items.Add(newRow)

                    ' The new in-memory entry gets task text only in the column of the current
                    ' language; the other language columns stay unset.
                    Dim TP As New ObsaRen.TarefasPrep With {.CodIntPrep = Me.CodIntPrep}

                    If Me.Idioma = 0 Then
                        TP.TxtPlnManEN = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 1 Then
                        TP.TxtPlnManES = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 2 Then
                        TP.TxtPlnManPT = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 3 Then
                        TP.TxtPlnManRO = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 4 Then
                        TP.TxtPlnManFR = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 5 Then
                        TP.TxtPlnManBR = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 6 Then
                        TP.TxtPlnManRU = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 7 Then
                        TP.TxtPlnManVN = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 8 Then
                        TP.TxtPlnManIT = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 9 Then
                        TP.TxtPlnManCZ = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 10 Then
                        TP.TxtPlnManPL = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 11 Then
                        TP.TxtPlnManNO = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 12 Then
                        TP.TxtPlnManTH = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 13 Then
                        TP.TxtPlnManDE = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 14 Then
                        TP.TxtPlnManCN = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 15 Then
                        TP.TxtPlnManSA = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 16 Then
                        TP.TxtPlnManNL = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 17 Then
                        TP.TxtPlnManHU = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 18 Then
                        TP.TxtPlnManHR = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 19 Then
                        TP.TxtPlnManBA = Tarefas.Text.Trim
                    ElseIf Me.Idioma = 20 Then
                        TP.TxtPlnManSR = Tarefas.Text.Trim
                    Else
                        TP.TxtPlnManPT = Tarefas.Text.Trim
                    End If

                    RegFMP.TrfPrep.Add(TP)

                    ' The added row is found by comparing each Tag with CodIntPrep. When found, it
                    ' is selected and focused and the new row is scrolled into view.
                    Dim itemToBeSelected As ListViewItem =
                        RegFMP.LV4.Items.Cast(Of ListViewItem).
                        FirstOrDefault(Function(X) X.Tag = Me.CodIntPrep)

                    If itemToBeSelected IsNot Nothing Then
                        itemToBeSelected.Selected = True
                        itemToBeSelected.Focused = True
                        newRow.EnsureVisible()
                    End If

                End If

                ' Flags the parent sheet form as changed, whichever mode was saved.
                RegFMP.RegAlterado = True

                Return True
            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Guarda na Bs. de Dados os dados da Preparação.
    ''' RegistoPrep é chamado pelo formulário RegOT
    ''' </summary>
    ''' <returns>True=Sucesso</returns>
    Public Function GravarPrepOT() As Boolean

        ' Nine parameters, indexes 0 to 8, one more than the sheet version because of CodTipTrf.
        Dim Campos(8) As ObsaRen.Functions.Param
        Dim newRow As ListViewItem

        If ValidarDados() Then

            ' Same order as the sheet path: with CBPrep checked, CriarPrepPadrao must succeed
            ' before the work order row is written.
            If Me.Tag = "IncluirPrepOT" And CBPrep.Checked Then
                If Me.CriarPrepPadrao() = False Then Return False
            End If

            Campos(0).Campo = "CodTipPrp"
            Campos(0).Tipo = DbType.String
            ' The same routing as GravarPrepFMP applies, keyed on "IncluirPrepOT" and
            ' "AbrirPrepOT"; CodTipTrf is always "B" on this path.
            If Me.Tag = "IncluirPrepOT" And CBPrep.Checked Then
                Campos(0).Valor = "B"
            Else
                Campos(0).Valor = "P"
            End If

            Campos(1).Campo = "CodTipTrf"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = "B"

            Campos(2).Campo = "CodPlnMan"
            Campos(2).Tipo = DbType.String
            If Me.Tag = "IncluirPrepOT" And CBPrep.Checked Then
                Campos(2).Valor = Me.CodPrep.Text
            Else
                Campos(2).Valor = ""
            End If

            Campos(3).Campo = "FlgPlnMan"
            Campos(3).Tipo = DbType.Boolean
            Campos(3).Valor = False

            Campos(4).Campo = "CodPlnPrp"
            Campos(4).Tipo = DbType.String
            If Me.Tag = "AbrirPrepOT" Or (Me.Tag = "IncluirPrepOT" And Me.CBPrep.Checked = False) Then
                Campos(4).Valor = Me.CodPrep.Text
            Else
                Campos(4).Valor = ""
            End If

            Campos(5).Campo = "DscPlnPrp"
            Campos(5).Tipo = DbType.String
            If Me.Tag = "AbrirPrepOT" Or (Me.Tag = "IncluirPrepOT" And Me.CBPrep.Checked = False) Then
                Campos(5).Valor = Me.DscPrep.Text
            Else
                Campos(5).Valor = ""
            End If

            Campos(6).Campo = "TdmPlnPrp"
            Campos(6).Tipo = DbType.Double
            Campos(6).Valor = Me.TDM.Text

            Campos(7).Campo = "TxtPlnMan"
            Campos(7).Tipo = DbType.String
            Campos(7).Valor = Me.Tarefas.Text

            Campos(8).Campo = "NroPlnMan"
            Campos(8).Tipo = DbType.Double

            ' Open mode keeps NroPrep, and -1 is passed as an empty value. Include mode uses
            ' LV11's total item count plus one, e.g. 7 items give 8.
            If Me.Tag = "AbrirPrepOT" Then
                Campos(8).Valor = If(NroPrep = -1, "", NroPrep)
            ElseIf Me.Tag = "IncluirPrepOT" Then
                Campos(8).Valor = RegOT.LV11.Items.Count + 1
            End If

            ' The work order code is passed through FixString before being quoted into the filter.
            If Funções.BDActualizar("TarefasOts", Campos, "UltAptTrf = " & Me.CodIntPrep & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT) & "'") Then

                If Me.Tag = "AbrirPrepOT" Then
                    ' LV11 shows code and description joined as "code - description" in subitem 2,
                    ' and needs a selected row as in the sheet path.
                    With RegOT.LV11.SelectedItems(0)
                        .SubItems(2).Text = Me.CodPrep.Text.Trim & " - " & Me.DscPrep.Text.Trim
                    End With
                    If IsNumeric(Me.TDM.Tag) Then
                        If CDbl(Me.TDM.Tag) <> CDbl(Me.TDM.Text) Then RegOT.RegTDMAlterado = True
                    End If
                    ' Unlike the sheet path, the edited text is copied into every language column
                    ' listed, whatever Idioma is.
                    Dim Trf As ObsaRen.TarefasPrep = RegOT.TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = Me.CodIntPrep)
                    If Trf IsNot Nothing Then
                        Trf.TxtPlnManBR = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManCN = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManCZ = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManDE = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManEN = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManES = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManFR = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManIT = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManNL = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManNO = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManPL = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManPT = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManRO = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManRU = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManSA = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManTH = Me.Tarefas.Text.Trim
                        Trf.TxtPlnManVN = Me.Tarefas.Text.Trim
                    End If
                End If

                If Me.Tag = "IncluirPrepOT" Then

                    ' The new in-memory entry starts unlinked (LigPlnMan False) with an empty note
                    ' and the same text in each listed language.
                    RegOT.TrfPrep.Add(New ObsaRen.TarefasPrep With {.CodIntPrep = Me.CodIntPrep,
                                                            .LigPlnMan = False,
                                                            .TxtPlnManBR = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManCN = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManCZ = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManDE = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManEN = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManES = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManFR = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManIT = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManNL = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManNO = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManPL = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManPT = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManRO = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManRU = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManSA = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManTH = Me.Tarefas.Text.Trim,
                                                            .TxtPlnManVN = Me.Tarefas.Text.Trim,
                                                            .ObsPlnMan = ""})

                    ' The row goes into LV11 group "2". Its number is that group's count before
                    ' the add, e.g. 3 items in the group give "003", so it can differ from
                    ' NroPlnMan, which counts all of LV11's items.
                    newRow = New ListViewItem With {.Tag = Me.CodIntPrep,
                                                    .Group = RegOT.LV11.Groups("2"),
                                                    .Text = RegOT.LV11.Groups("2").Items.Count.ToString("000")}

                    With newRow
                        .SubItems.Add("")
                        .SubItems.Add(Me.CodPrep.Text.Trim & " - " & Me.DscPrep.Text.Trim)
                        .SubItems.Add("")
                        .SubItems.Add(Funções.LoadString("F2349"))
                        .Checked = False
                    End With

                    'Adicionar a tarefa
                    newRow = RegOT.LV11.Items.Add(newRow)

                    ' Items.Add returns the inserted item, which is then selected, focused and
                    ' scrolled into view.
                    If newRow IsNot Nothing Then
                        newRow.Selected = True
                        newRow.Focused = True
                        newRow.EnsureVisible()
                    End If

                End If

                ' Marks the work order form as changed after a successful save in either mode.
                RegOT.RegAlterado = True

                Return True

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Writes nothing to the database: after validation the values are staged in
    ''' RegOT.NotasTarefas, including the CBPrep choice as CriarPrep, and are kept there for later.
    ''' </summary>
    Public Function GravarPrepOTProxima() As Boolean

        If ValidarDados() Then
            With RegOT.NotasTarefas
                .CodTarefa = Me.CodPrep.Text
                .DscTarefa = Me.DscPrep.Text
                ' CDbl throws if the TDM text cannot convert to a number.
                .TDMTarefa = CDbl(Me.TDM.Text)
                .TxtTarefa = Me.Tarefas.Text
                .CriarPrep = Me.CBPrep.Checked
            End With
            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Must run before GravarPrepFMP in include mode, because the save updates by the CodIntPrep
    ''' set here. CodIntPrep is changed even when the insert fails.
    ''' </summary>
    Public Function IncluirPrepFMP() As Boolean
        Dim Campos(2) As ObsaRen.Functions.Param

        Me.CodIntPrep = Funções.CalcularCódigoTarefasFicha(Me.CodIntFicha)

        Campos(0).Campo = "UltAptTrf"
        Campos(0).Tipo = DbType.Double
        Campos(0).Valor = Me.CodIntPrep

        Campos(1).Campo = "UltAptFic"
        Campos(1).Tipo = DbType.Double
        Campos(1).Valor = Me.CodIntFicha

        Campos(2).Campo = "FlgActivo"
        Campos(2).Tipo = DbType.Boolean
        Campos(2).Valor = True

        ' The inserted row holds only the keys and an active flag; descriptive columns are filled
        ' by the later update.
        If Funções.BDInserir("TarefasFicha", Campos) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Counterpart for work orders: it calculates the next code for CodOT and inserts the bare
    ''' TarefasOts row that GravarPrepOT later updates.
    ''' </summary>
    Public Function IncluirPrepOT() As Boolean

        Dim Campos(2) As ObsaRen.Functions.Param

        Me.CodIntPrep = Funções.CalcularCódigoTarefasOT(Me.CodOT)

        Campos(0).Campo = "UltAptTrf"
        Campos(0).Tipo = DbType.Double
        Campos(0).Valor = Me.CodIntPrep

        Campos(1).Campo = "CodOrdClb"
        Campos(1).Tipo = DbType.String
        Campos(1).Valor = Me.CodOT

        Campos(2).Campo = "FlgActivo"
        Campos(2).Tipo = DbType.Boolean
        Campos(2).Valor = True

        If Funções.BDInserir("TarefasOts", Campos) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Incluir novo registo de artigo de preparação
    ''' </summary>
    Public Sub IncluirRegArtigo()

        ' The child dialog is tied to this task through CodIntPrep, which must already be set by
        ' IncluirPrep* or by the caller in open mode.
        Dim reg As New RegFMPArtigo With {.CodPrep = CodIntPrep,
                                         .RegBloqueado = False}

        ' The Tag suffix picks the child's mode. Only the sheet and work order cases pass a parent
        ' key; "OTProxima" passes none.
        If Me.Tag.ToString.EndsWith("FMP") Then
            reg.Tag = "IncluirPrepFMPArtigo"
            reg.CodFicha = Me.CodIntFicha
        ElseIf Me.Tag.ToString.EndsWith("OT") Then
            reg.Tag = "IncluirPrepOTArtigo"
            reg.OT.CodOT = Me.CodOT
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") Then
            reg.Tag = "IncluirPrepOTArtigoProxima"
        End If

        ' ShowDialog blocks until the child closes, so RegAlterado is read only after the article
        ' has been handled.
        reg.ShowDialog()
        reg.Dispose()
        reg = Nothing

        ' When flagged, Apply is enabled, the article costs are recalculated and the flag is
        ' reset, so the next dialog starts from False.
        If RegAlterado Then
            Aplicar.Enabled = True
            CalcularCustoArtigos()
            RegAlterado = False
        End If

        ' Focus returns to the articles list whether or not anything changed.
        LVArtigos.Select()
        LVArtigos.Focus()

    End Sub

    Public Sub IncluirRegDocumento()
        Dim RegURL As New RegURLDoc()
        With RegURL
            ' Same dispatch on the Tag suffix. The sheet case always opens unlocked, while the
            ' work order case passes on this form's RegBloqueado.
            If Me.Tag.ToString.EndsWith("FMP") Then
                .Tag = "IncluirPrepFMP"
                .CodFMP = Me.CodIntFicha
                .CodPlan = Me.CodIntPrep
                .RegBloqueado = False
            ElseIf Me.Tag.ToString.EndsWith("OT") Then
                .Tag = "IncluirPrepOT"
                .CodOT = Me.CodOT
                .CodPlan = Me.CodIntPrep
                .RegBloqueado = Me.RegBloqueado
            ElseIf Me.Tag.ToString.EndsWith("OTProxima") Then
                .Tag = "IncluirPrepOTProxima"
            End If
        End With
        RegURL.ShowDialog()
        RegURL.Dispose()
        ' Documents carry no cost, so a change only enables Apply and resets the flag.
        If RegAlterado Then
            Aplicar.Enabled = True
            RegAlterado = False
        End If
        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub


    ''' <summary>
    ''' Incluir novo mão de obra
    ''' </summary>
    Public Sub IncluirRegMaoObra()
        'Instaciar nova ligação a Mao de Obra
        Dim reg As New RegFMPMaoObra With {.CodPrep = CodIntPrep,
                                           .RegBloqueado = False}

        'Determinar o tipo de registo
        If Me.Tag.ToString.EndsWith("FMP") Then
            ' Same pattern as articles: the Tag suffix selects the child mode, and only sheet and
            ' work order modes pass their parent key.
            reg.Tag = "IncluirPrepFMPMaoObra"
            reg.CodFicha = Me.CodIntFicha
        ElseIf Me.Tag.ToString.EndsWith("OT") Then
            reg.Tag = "IncluirPrepOTMaoObra"
            reg.OT.CodOT = Me.CodOT
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") Then
            reg.Tag = "IncluirPrepOTMaoObraProxima"
        End If

        reg.ShowDialog()

        'Libertar a variável de Mao de Obra da memória
        reg.Dispose()
        reg = Nothing

        ' After a labour change, the labour cost is recalculated before the flag is reset.
        If RegAlterado Then
            Aplicar.Enabled = True
            CalcularCustoMaoObra()
            RegAlterado = False
        End If

        LVMaoObra.Select()
        LVMaoObra.Focus()

    End Sub

    ''' <summary>
    ''' Incluiur novo registo de outros custos
    ''' </summary>
    Public Sub IncluirRegOutro()
        'Instancia nova ligação a outros custos
        Dim reg As New RegFMPOutros With {.CodPrep = CodIntPrep,
                                          .RegBloqueado = False}

        'Determinar o tipo de registo
        If Me.Tag.ToString.EndsWith("FMP") Then
            ' Same dispatch for other costs; "OTProxima" passes no parent key.
            reg.Tag = "IncluirPrepFMPOutros"
            reg.CodFicha = Me.CodIntFicha
        ElseIf Me.Tag.ToString.EndsWith("OT") Then
            reg.Tag = "IncluirPrepOTOutros"
            reg.OT.CodOT = Me.CodOT
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") Then
            reg.Tag = "IncluirPrepOTOutrosProxima"
        End If

        reg.ShowDialog()

        'Libertar a variável de outros custos
        reg.Dispose()
        reg = Nothing

        ' After a change, the other-costs total is recalculated and the flag is reset.
        If RegAlterado Then
            Aplicar.Enabled = True
            CalcularCustoOutros()
            RegAlterado = False
        End If

        LVOutros.Select()
        LVOutros.Focus()

    End Sub

    Public Sub LerPrepFMP()

        Dim strSQL As String = String.Empty
        Dim ri As DataRow

        ' Alterar stays False during the whole load, including CarregarFMPPrev and
        ' CarregarFMPDocs, and becomes True only at the end.
        Me.Alterar = False

        ' Reads the one sheet task row identified by CodIntPrep and CodIntFicha.
        strSQL = "SELECT CodPlnPrp, DscPlnPrp, TdmPlnPrp " & _
                 "FROM TarefasFicha " & _
                 "WHERE UltAptTrf = " & Me.CodIntPrep & " AND UltAptFic = " & Me.CodIntFicha

        Using ds As DataSet = Funções.BDSelect(strSQL)

            ' With no table or no row, the controls keep their current contents and only the lists
            ' below are reloaded.
            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Try
                    ri = ds.Tables(0).Rows(0)
                    ' A null code or description becomes an empty string.
                    Me.CodPrep.Text = If(ri.IsNull("CodPlnPrp"), "", ri.Item("CodPlnPrp"))
                    Me.DscPrep.Text = If(ri.IsNull("DscPlnPrp"), "", ri.Item("DscPlnPrp"))
                    ' TDM.Tag keeps the loaded value as a Double, with null read as 0;
                    ' GravarPrepFMP compares it with the edited text to detect a TDM change.
                    Me.TDM.Tag = CDbl(If(ri.IsNull("TdmPlnPrp"), 0, ri.Item("TdmPlnPrp")))
                    Me.TDM.Text = CDbl(If(ri.IsNull("TdmPlnPrp"), 0, ri.Item("TdmPlnPrp"))).ToDecimal
                    ri = Nothing
                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If

            ds.Clear()

        End Using

        ' The related lists are loaded even when no task row was found.
        CarregarFMPPrev()
        CarregarFMPDocs()

        Me.Alterar = True

    End Sub

    ''' <summary>
    ''' Mirrors LerPrepFMP for work orders: it reads TarefasOts by CodIntPrep and the
    ''' FixString-escaped CodOT, fills the same controls, stores TDM in its Tag and then loads the
    ''' work order lists.
    ''' </summary>
    Public Sub LerPrepOT()

        Dim strSQL As String = String.Empty
        Dim ri As DataRow

        Me.Alterar = False

        strSQL = "SELECT CodPlnPrp, DscPlnPrp, TdmPlnPrp " & _
                 "FROM TarefasOts " & _
                 "WHERE UltAptTrf = " & Me.CodIntPrep & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT) & "'"

        Using ds As DataSet = Funções.BDSelect(strSQL)

            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Try
                    ri = ds.Tables(0).Rows(0)
                    Me.CodPrep.Text = If(ri.IsNull("CodPlnPrp"), "", ri.Item("CodPlnPrp"))
                    Me.DscPrep.Text = If(ri.IsNull("DscPlnPrp"), "", ri.Item("DscPlnPrp"))
                    ' A null TDM becomes 0 both in the Tag used for change detection and in the
                    ' displayed text.
                    Me.TDM.Tag = CDbl(If(ri.IsNull("TdmPlnPrp"), 0, ri.Item("TdmPlnPrp")))
                    Me.TDM.Text = CDbl(If(ri.IsNull("TdmPlnPrp"), 0, ri.Item("TdmPlnPrp"))).ToDecimal
                    ri = Nothing
                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If

            ds.Clear()

        End Using

        ' Loaded after the row read, whether or not a row was found, before Alterar is set back to
        ' True.
        CarregarOTPrev()
        CarregarOTDocs()

        Me.Alterar = True

    End Sub

#End Region

End Class
