' Drives a maintenance-record editing form whose mode comes from its Tag: "AbrirFMP" edits an
' existing record, "IncluirFMP" creates new ones, and "RepetirFMP" copies a loaded record under a
' new code. On load it localizes every caption through LoadString codes and sets up each list view
' with columns, a sorter and a resize pass. It then runs the setup for the active mode. Aplicar
' saves through GravarFMP after a PAR002 access check and then prepares the next record for that
' mode. Cancelar either saves costs or deletes the record being created. The Alterar flag gates
' whether edits re-enable Aplicar, so resets done in code do not mark the form as changed.
Imports WindowsControl
Imports ObsaRen
Imports ObsaRen.Functions
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class RegFMP ' 6
    Inherits Form

    ''' <summary>
    ''' Copies the shared settings from Propriedades first, because later steps such as the
    ''' document-folder check read Ficheiros.
    ''' </summary>
    Private Sub FMP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Ficheiros = Propriedades.Ficheiros
        Idioma = Propriedades.Idioma
        Me.RegAlteracoes = Propriedades.RegAlteracoes

        With Funções

            Text = .LoadString("F0228")
            ' The object caption switches between two strings depending on whether
            ' Principal.Produto is "AWW" or "AWWE".
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            TipoTrabalho.Text = .LoadString("F1296")
            LBCodFMP.Text = .LoadString("F0181") & ":"
            LBDescriçãoFMP.Text = .LoadString("F0137") & ":"
            LBTDM.Text = .LoadString("F0277") & ":"
            GBPeriodicidade.Text = .LoadString("F0278")
            LBCalendário.Text = .LoadString("F0279") & ":"
            LBRegistos.Text = .LoadString("F0198") & ":"
            SelFMP.Text = .LoadString("F0283")
            LBPróximaFMP.Text = .LoadString("F0283") & ":"
            CBInactivo.Text = .LoadString("F0703")
            ' Right-aligns the checkbox with the group box's right edge and keeps its Y. For
            ' example, a group at X 10 with width 400 and a checkbox 80 wide gives X = 10 + 400 -
            ' 80 = 330.
            CBInactivo.Location = New Point(GBPeriodicidade.Location.X + GBPeriodicidade.Width - CBInactivo.Width, CBInactivo.Location.Y)

            TabTarefas.Text = .LoadString("F0284")
            TabPreparacoes.Text = .LoadString("F2529")
            CBTarefas.Text = .LoadString("F2536")
            TabMaoObra.Text = .LoadString("F0044")
            LBCustoMaoObra.Text = .LoadString("F0127") & ":"
            LBCustoTotalMaoObra.Text = .LoadString("F0672") & ":"
            TabArtigos.Text = .LoadString("F0431")
            LBCustoArtigos.Text = .LoadString("F0673") & ":"
            LBCustoTotalArtigos.Text = .LoadString("F0672") & ":"
            TabOutros.Text = .LoadString("F0674")
            LBCustoOutros.Text = .LoadString("F0675") & ":"
            LBCustoTotalOutros.Text = .LoadString("F0672") & ":"
            TabLeituras.Text = .LoadString("F2410")
            LBVlrAlarme1.Text = .LoadString("F5096") & ":"
            LBDataAlarme1.Text = .LoadString("F2364") & ":"
            LBVlrAlarme2.Text = .LoadString("F5097") & ":"
            LBDataAlarme2.Text = .LoadString("F2364") & ":"
            TabFerramentas.Text = .LoadString("F2976")
            TabDocumentos.Text = .LoadString("F0224")
            OK.Text = .LoadString("F0075") 'ok
            Cancelar.Text = .LoadString("F0076") 'cancelar
            Aplicar.Text = .LoadString("F0011") 'aplicar

            IncluirPrepBiblio.Text = .LoadString("F2566") 'biblioteca
            IncluirPrepTarefa.Text = .LoadString("F2537") 'nova preparação
            IncluirMenuItem.Text = .LoadString("F0047") 'incluir
            AbrirMenuItem.Text = .LoadString("F0086") 'abrir
            ExcluirMenuItem.Text = .LoadString("F0089") 'excluir
            VerMenuItem.Text = .LoadString("F0508") 'ver

            IncluirPrepMenuItem.Text = .LoadString("F0047") 'incluir
            IncluirPrepBiblioMenuItem.Text = .LoadString("F2566") 'biblioteca
            IncluirPrepTarefaMenuItem.Text = .LoadString("F2537") 'nova preparação
            AbrirPrepMenuItem.Text = .LoadString("F0086") 'abrir
            ExcluirPrepMenuItem.Text = .LoadString("F0089") 'excluir
            PrepVerMenuItem.Text = .LoadString("F2527") 'ver
            PrepCimaMenuItem.Text = .LoadString("F2525") 'cima
            PrepBaixoMenuItem.Text = .LoadString("F2526") 'baixo
        End With

        ' Adds three calendar units. Tag = 2 is the index restored by Calendário_TextChanged when
        ' the calendar field gets text and no unit has been remembered yet.
        With UndCalendario
            .Items.Add(Funções.LoadString("F0280"))
            .Items.Add(Funções.LoadString("F0281"))
            .Items.Add(Funções.LoadString("F0282"))
            .Tag = 2
        End With

        LV4 = LVPreparacoes
        With LVPreparacoes
            .Clear()
            .Columns.Add(Funções.LoadString("F0926"), 65, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0978"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 230, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2508"), 220, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2567"), 120, HorizontalAlignment.Center)
            ' The sorter is configured before it is assigned, so the first Sort orders the list by
            ' column 0, ascending, with Data and Numeric both off.
            CSPreparacoes.Data = False
            CSPreparacoes.Numeric = False
            CSPreparacoes.SortColumn = 0
            CSPreparacoes.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPreparacoes
            .Sort()
            ' Keeps the list view's control name in ObjPreparacoes.
            ObjPreparacoes = .Name
        End With
        ' Resizing runs only after the columns exist, because Clear above removed any earlier
        ' columns.
        Funções.RedimListView(LVPreparacoes)
        ' The second panel of the preparations splitter starts hidden.
        SCPreparacoes.Panel2Collapsed = True

        LV1 = LVMaoObra
        With LVMaoObra
            .Clear()
            .Columns.Add(Funções.LoadString("F0978"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0273"), 395, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0286"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0128"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 80, HorizontalAlignment.Left)
            CSMaoObra.Data = False
            CSMaoObra.Numeric = False
            ' Labour is sorted by column 1, the second column, rather than the first.
            CSMaoObra.SortColumn = 1
            CSMaoObra.Order = SortOrder.Ascending
            .ListViewItemSorter = CSMaoObra
            .Sort()
        End With
        Funções.RedimListView(LVMaoObra)

        LV2 = LVArtigos
        With LVArtigos
            .Clear()
            .Columns.Add(Funções.LoadString("F0978"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 275, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0117"), 50, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 80, HorizontalAlignment.Left)
            CSArtigos.Data = False
            CSArtigos.Numeric = False
            ' Articles, like labour and other costs, start sorted on column 1.
            CSArtigos.SortColumn = 1
            CSArtigos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSArtigos
            .Sort()
        End With
        Funções.RedimListView(LVArtigos)

        LV3 = LVOutros
        With LVOutros
            .Clear()
            .Columns.Add(Funções.LoadString("F0978"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0181"), 75, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0013"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 320, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 80, HorizontalAlignment.Left)
            CSOutros.Data = False
            CSOutros.Numeric = False
            CSOutros.SortColumn = 1
            CSOutros.Order = SortOrder.Ascending
            .ListViewItemSorter = CSOutros
            .Sort()
        End With
        Funções.RedimListView(LVOutros)

        With LVPontosLeitura
            .Clear()
            .Columns.Add(Funções.LoadString("F1234"), 460, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2406"), 100, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2407"), 100, HorizontalAlignment.Right)
            CSPontosLeitura.Data = False
            CSPontosLeitura.Numeric = False
            CSPontosLeitura.SortColumn = 0
            CSPontosLeitura.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPontosLeitura
            .Sort()
        End With

        LV5 = LVFerramentas
        With LVFerramentas
            .Clear()
            .Columns.Add(Funções.LoadString("F0978"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F4216"), 535, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0192"), 100, HorizontalAlignment.Right)
            CSFerramentas.Data = False
            CSFerramentas.Numeric = False
            CSFerramentas.SortColumn = 0
            CSFerramentas.Order = SortOrder.Ascending
            .ListViewItemSorter = CSFerramentas
            .Sort()
        End With
        Funções.RedimListView(LVFerramentas)

        LV6 = LVDocumentos
        With LVDocumentos
            .Clear()
            .Columns.Add(Funções.LoadString("F0978"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1663"), 130, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0256") & " / " & Funções.LoadString("F5224"), 505, HorizontalAlignment.Left)
            CSDocumentos.Data = False
            CSDocumentos.Numeric = False
            CSDocumentos.SortColumn = 0
            CSDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSDocumentos
            .Sort()
        End With
        Funções.RedimListView(LVDocumentos)

        ' When documents are copied, the include button is enabled only if the documents folder
        ' exists. When CopiarDocumentos is False, the button keeps its designer state.
        If Ficheiros.CopiarDocumentos Then IncluirDocumento.Enabled = Directory.Exists(Ficheiros.PastaDocumentos)

        With ToolTip
            .SetToolTip(IncluirPreparacao, Funções.LoadString("F0047"))
            .SetToolTip(IncluirMaoObra, Funções.LoadString("F0047"))
            .SetToolTip(IncluirArtigo, Funções.LoadString("F0047"))
            .SetToolTip(IncluirOutros, Funções.LoadString("F0047"))
            .SetToolTip(IncluirPontoLeitura, Funções.LoadString("F0047"))
            .SetToolTip(IncluirFerramenta, Funções.LoadString("F0047"))
            .SetToolTip(IncluirDocumento, Funções.LoadString("F0047"))
            .SetToolTip(AbrirPreparacao, Funções.LoadString("F0086"))
            .SetToolTip(AbrirMaoObra, Funções.LoadString("F0086"))
            .SetToolTip(AbrirArtigo, Funções.LoadString("F0086"))
            .SetToolTip(AbrirOutros, Funções.LoadString("F0086"))
            .SetToolTip(AbrirFerramenta, Funções.LoadString("F0086"))
            .SetToolTip(AbrirDocumento, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirPreparacao, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirMaoObra, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirArtigo, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirOutros, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirPontoLeitura, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirFerramenta, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089"))
            .SetToolTip(VerDocumento, Funções.LoadString("F0508"))
            .SetToolTip(PrepCima, Funções.LoadString("F2525"))
            .SetToolTip(PrepBaixo, Funções.LoadString("F2526"))
            .SetToolTip(PrepVer, Funções.LoadString("F2527"))
        End With

        ' AddRange appends to the list, so the user's material rules for Principal.Utilizador are
        ' added once per load.
        UtilizadorNormaMateriais.AddRange(Funções.CarregarUtilizadorNormaMateriais(Principal.Utilizador))

        ' The three mode checks compare Tag with different strings, so at most one branch runs.
        ' Any other Tag value skips the mode setup entirely.
        If Tag = "AbrirFMP" Then
            ' Opening an existing record locks the object fields and disables Aplicar before
            ' AbrirFMP fills the form.
            Objecto.Enabled = False
            CodObjecto.Enabled = False
            Aplicar.Enabled = False
            AbrirFMP()
        End If

        If Tag = "IncluirFMP" Then
            Text = Funções.LoadString("F0677")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            ' If IncluirFMP fails, DialogResult is set to Cancel, but the rest of this setup still
            ' runs in Load.
            If Not IncluirFMP() Then DialogResult = DialogResult.Cancel
            CarregarObjecto()
            GBPeriodicidade.Enabled = False
            TDM.Text = MyExtensions.ToDecimal(0)
            ' The task text is seeded with Chr(31) rather than left empty, both here and when
            ' Aplicar resets the form.
            Tarefas.Text = Chr(31)
            TrfPrep.Clear()
            CBTarefas.Visible = False
            TrfPreparacoes.Text = ""
            TrfPreparacoes.ReadOnly = True
            ' Recomputing the three cost totals on the empty lists shows their starting totals.
            ' Aplicar is disabled last so that setup changes do not leave it enabled.
            CalcularCustoMaoObra()
            CalcularCustoArtigos()
            CalcularCustoOutros()
            Aplicar.Enabled = False
        End If

        If Tag = "RepetirFMP" Then
            Text = Funções.LoadString("F0678")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            ' Repeat mode first loads the source record, then RepetirFMP works on it, and
            ' CalcularCodFMP produces the new code. That code is stored in CodFMP.Tag and shown as
            ' the next code.
            AbrirFMP()
            RepetirFMP()
            CalcularCodFMP()
            CodFMP.Tag = CodFMP.Text
            ProximaFMP.Text = CodFMP.Text
            Aplicar.Enabled = False
        End If

    End Sub

    Private Sub AbrirArtigo_Click(sender As Object, e As EventArgs) Handles AbrirArtigo.Click
        AbrirRegArtigo()
    End Sub

    Private Sub AbrirDocumento_Click(sender As Object, e As EventArgs) Handles AbrirDocumento.Click
        AbrirRegDocumento()
    End Sub

    Private Sub AbrirFerramenta_Click(sender As Object, e As EventArgs) Handles AbrirFerramenta.Click
        AbrirRegFerramenta()
    End Sub

    Private Sub AbrirMaoObra_Click(sender As Object, e As EventArgs) Handles AbrirMaoObra.Click
        AbrirRegMaoObra()
    End Sub

    Private Sub AbrirMenuItem_Click(sender As Object, e As EventArgs) Handles AbrirMenuItem.Click

        ' Dispatches by tab index: 2 labour, 3 articles, 4 other costs, 6 tools, 7 documents. Any
        ' other index does nothing. Preparations use their own handler, AbrirPreparacao_Click.
        Select Case TB1.SelectedIndex

            Case 2
                AbrirRegMaoObra()

            Case 3
                AbrirRegArtigo()

            Case 4
                AbrirRegOutro()

            Case 6
                AbrirRegFerramenta()

            Case 7
                AbrirRegDocumento()

        End Select

    End Sub

    Private Sub AbrirOutros_Click(sender As Object, e As EventArgs) Handles AbrirOutros.Click
        AbrirRegOutro()
    End Sub

    ''' <summary>
    ''' Serves both the toolbar button and the context menu item for preparations.
    ''' </summary>
    Private Sub AbrirPreparacao_Click(sender As Object, e As EventArgs) Handles AbrirPreparacao.Click, AbrirPrepMenuItem.Click
        AbrirRegPrep()
    End Sub

    ''' <summary>
    ''' Every mode requires the PAR002 access check and a successful GravarFMP before anything
    ''' changes. A refused check or a failed save leaves the form as it was.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click

        Cursor = Cursors.WaitCursor

        If Tag = "AbrirFMP" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarFMP() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Tag = "IncluirFMP" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarFMP() Then
                    ' Alterar is turned off while the fields are cleared, so the change handlers,
                    ' such as the one on Calendário, do not re-enable Aplicar. It is turned back
                    ' on at the end.
                    Alterar = False
                    CodTipoTrabalho.Tag = ""
                    CarregarTipoTrabalho()
                    CodFMP.Text = ""
                    DscFMP.Text = ""
                    TDM.Text = MyExtensions.ToDecimal(0)
                    Calendário.Text = ""
                    ' An index of -1 clears the unit. Because Calendário was just emptied, its
                    ' handler has already disabled the combo.
                    UndCalendario.SelectedIndex = -1
                    Registos.Text = ""
                    ProximaFMP.Text = ""
                    NextFMP = ""
                    ' A fresh Biblio and fresh description objects ensure nothing from the saved
                    ' record carries over into the next one.
                    Biblioteca = New Biblio
                    Tarefas.Text = Chr(31)
                    LVPreparacoes.Items.Clear()
                    TrfPrep.Clear()
                    CBTarefas.Visible = False
                    TrfPreparacoes.Text = ""
                    TrfPreparacoes.ReadOnly = True
                    LVMaoObra.Items.Clear()
                    LVArtigos.Items.Clear()
                    LVOutros.Items.Clear()
                    CalcularCustoMaoObra()
                    CalcularCustoArtigos()
                    CalcularCustoOutros()
                    LVPontosLeitura.Items.Clear()
                    LVFerramentas.Items.Clear()
                    LVDocumentos.Items.Clear()
                    Documentos.Clear()
                    DscFicha = New DscIdioma()
                    DscTarefa = New DscIdioma()
                    ' Right after saving, a new record is started so the form stays in include
                    ' mode for the next entry. If that start fails, the dialog closes with Cancel.
                    If Not IncluirFMP() Then DialogResult = DialogResult.Cancel
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If

        If Tag = "RepetirFMP" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarFMP() Then
                    RepetirFMP()
                    ' RepetirFMP leaving CodFicha at -1 closes the dialog with Cancel. The
                    ' following steps still run before the form closes.
                    If CodFicha = -1 Then DialogResult = DialogResult.Cancel
                    CalcularCodFMP()
                    CodFMP.Tag = CodFMP.Text
                    ProximaFMP.Text = CodFMP.Text
                    Biblioteca = New Biblio
                    Aplicar.Enabled = False
                End If
            End If
        End If

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' One handler serves Registos, Calendário and TDM. Each keystroke is replaced by whatever
    ''' ValidarNumero returns for it.
    ''' </summary>
    Private Sub Calendário_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Registos.KeyPress, Calendário.KeyPress, TDM.KeyPress
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Clearing the calendar value saves the selected unit index in Tag (only if one is selected),
    ''' then blanks and disables the combo. Typing a value again restores that index. For example,
    ''' picking index 0, clearing the field and typing "3" brings back index 0. If no unit was ever
    ''' picked, the Load default of 2 is used.
    ''' </summary>
    Private Sub Calendário_TextChanged(sender As Object, e As EventArgs) Handles Calendário.TextChanged
        If Alterar Then Aplicar.Enabled = True
        If String.IsNullOrEmpty(Calendário.Text) Then
            If UndCalendario.SelectedIndex <> -1 Then UndCalendario.Tag = UndCalendario.SelectedIndex
            UndCalendario.SelectedIndex = -1
            UndCalendario.Enabled = False
        Else
            If Not UndCalendario.Enabled Then
                UndCalendario.SelectedIndex = UndCalendario.Tag
                UndCalendario.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' For an existing record with pending changes (Aplicar still enabled), only the costs are
    ''' saved through GravarFMPCusto before closing.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click

        If Tag = "AbrirFMP" Then
            If Aplicar.Enabled Then GravarFMPCusto()
            DialogResult = DialogResult.Cancel
        End If

        ' Include and repeat modes create their record up front, so cancelling deletes it. If
        ' ApagarFMP fails, DialogResult None keeps the form open.
        If Tag = "IncluirFMP" Or Tag = "RepetirFMP" Then
            If ApagarFMP() Then
                DialogResult = DialogResult.Cancel
            Else
                DialogResult = DialogResult.None
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggling inactive status counts as an edit only while Alterar is True.
    ''' </summary>
    Private Sub CBInactivo_CheckedChanged(sender As Object, e As EventArgs) Handles CBInactivo.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

End Class
