' Runs the project editing window, which works in one of two modes chosen by the form's Tag.
' "IncluirProjecto" creates projects and prepares a fresh one after each save; "AbrirProjecto"
' edits an existing project with its code fields locked. Load fills the localized captions, builds
' the work-order list and its sorter, and then calls IncluirProjecto or AbrirProjecto to fill the
' fields. The change handlers enable Aplicar only while Alterar is True, so code that fills fields
' in bulk either clears Alterar or disables Aplicar afterwards. Emitir moves a "PR" project to
' "EM" and marks every listed work order as in progress, but the change lasts only if the user
' then saves.
#Region " Imports "

Imports System.Net.Mail
Imports System.Drawing.Printing
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports GalteTra
Imports GalteTra.Tabelas
Imports ObsaRen
Imports WindowsControl

#End Region

Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

#Region " Campos "

    Dim Acessos As New List(Of Functions.Acesso)

    Dim PostoActivo As Boolean = False
    ''' <summary>
    ''' Gate read by every change handler: while True, any edit enables Aplicar. It is set to False
    ''' while Aplicar_Click resets the fields, so the reset does not count as a user change.
    ''' </summary>
    Dim Alterar As Boolean = True

    ''' <summary>
    ''' Each helper object is created with the running product, so its lookups and loads refer to
    ''' the same product as the main window.
    ''' </summary>
    Dim Encomendas As New Encomendas With {
        .Produto = Principal.Produto
    }
    Dim Funções As New Functions With {
        .Produto = Principal.Produto
    }
    Dim OTParam As New OTParam
    Dim Parametros As New Parametros With {
        .Produto = Principal.Produto
    }
    Dim Propriedades As New Properties With {
        .Produto = Principal.Produto
    }
    Dim Trabalhos As New Trabalhos With {
        .Produto = Principal.Produto
    }

    Dim Reg As Integer = 0
    Dim TotalReg As Integer = 0

    ''' <summary>
    ''' The project type loaded for the current project; CMOT_Opening reads its TipoProjecto to
    ''' decide whether the work-order state menu items can appear.
    ''' </summary>
    Dim RegTipoProjecto As New Parametros.TipoProjecto
    Dim RegTipoTrabalho As New Parametros.TipoTrabalho

    ''' <summary>
    ''' Column sorter for LVOT, configured and attached in RegProjecto_Load.
    ''' </summary>
    Dim CSOT As New ListViewSorter

    Dim CodIntProjecto As Integer = -1

    ''' <summary>
    ''' OTS and OTSAcesso are cleared together with the list rows when Aplicar starts a new project
    ''' after a save.
    ''' </summary>
    Dim OTS As New List(Of String)
    Dim OTSAcesso As New List(Of OTSProj)

    Dim ProjBloqueado As Boolean = False
    Dim ProjTerminado As Boolean = False

#End Region

#Region " Construtor "

    Public Sub New()
        MyBase.New()

        ' Esta chamada é exigida pelo Windows Form Designer.
        InitializeComponent()

        ' Adicione qualquer inicialização depois da chamada InitializeComponent().
        With ImageList
            ' Images are added in this order, so each image's index equals its key. CMOT_Opening
            ' and Emitir_Click depend on these indices: 0, 1, 2 and 8 are counted as issued, 3 and
            ' 5 as in progress, and 4 as finished.
            .Images.Add("0", My.Resources.OTVerde)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVermelha)
            .Images.Add("3", My.Resources.OTEmCurso)
            .Images.Add("4", My.Resources.OTTerminada)
            .Images.Add("5", My.Resources.OTDataLimite)
            .Images.Add("6", My.Resources.ObjectoInactivo)
            .Images.Add("7", My.Resources.OTEncerrada)
            .Images.Add("8", My.Resources.OTLaranja)
        End With

    End Sub

#End Region

#Region " Eventos "

#Region " RegProjecto_FormClosing "

    Private Sub RegProjecto_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Se está para fechar por acção do utilizador
        If FechadoPeloUtilizador(Me, e) Then

            ' Projecto
            If Me.Tag = "IncluirProjecto" Then

                ' In creation mode the result comes from ApagarProjecto: True gives Cancel, False
                ' gives None.
                If ApagarProjecto() Then
                    Me.DialogResult = DialogResult.Cancel

                Else
                    Me.DialogResult = DialogResult.None

                End If

                ' Abrir Projecto
            ElseIf Me.Tag = "AbrirProjecto" Then
                ' In open mode ApagarOT runs, and the dialog result is left as it is.
                ApagarOT()

            End If
        End If
    End Sub

#End Region

#Region " RegProjecto_Load "

    Private Sub RegProjecto_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' OTParam is replaced from Propriedades before anything reads it, including PrefixoOT
        ' below and DataEmissao in Emitir_Click.
        OTParam = Propriedades.OTParam

        ' Vai buscar os textos à linguagem
        With Funções
            ' Every caption is looked up by code through LoadString, so the window follows the
            ' loaded language.
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TipProjecto)

            Text = .LoadString("F3710")

            LBCodProjecto.Text = .LoadString("F3722")
            LBDscProjecto.Text = .LoadString("F0137") + ":"

            TBGestao.Text = .LoadString("F0983")
            LBTipoProjecto.Text = .LoadString("F3699") + ":"
            LBTipoTrabalho.Text = .LoadString("F0276") + ":"
            LBCalendario.Text = .LoadString("F0279") + ":"
            CBDataFixa.Text = .LoadString("F0979")
            LBTDMPrevisto.Text = .LoadString("F0277")
            LBDataUltimo.Text = .LoadString("F3723") + ":"
            LBData.Text = .LoadString("F0984") + ":"
            LBDataProgramado.Text = .LoadString("F3707") + ":"
            LBDataInicio.Text = .LoadString("F0123") + ":"
            LBDataFim.Text = .LoadString("F0124") + ":"
            Emitir.Text = .LoadString("F0975")
            RNC.Tag = "NR"
            RNC.Text = Funções.LoadString("F2358")
            Terminar.Text = .LoadString("F0976")

            TBTarefas.Text = .LoadString("F0284")
            LBTarefasPlaneadas.Text = .LoadString("F0303") + ":"
            LBTarefasRealizadas.Text = .LoadString("F0996") + ":"

            TBOT.Text = .LoadString("F0432")
            CBOTSel.Text = .LoadString("F2536")
            LBSerie.Text = .LoadString("F2898") + ":"
            ' The series label and combo stay hidden from load onward.
            LBSerie.Visible = False
            CBSerie.Visible = False
            LBCustoMaoObra.Text = .LoadString("F3725") + ":"
            LBCustoMateriais.Text = .LoadString("F0673") + ":"
            LBCustoOutros.Text = .LoadString("F0675") + ":"
            LBCustoTotal.Text = .LoadString("F0672") + ":"

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

            IncluirOT.Text = .LoadString("F0047")
            IncluirReg.Text = .LoadString("F0198")
            IncluirRegMaoObra.Text = .LoadString("F0110")
            IncluirRegArtigo.Text = .LoadString("F0583")
            IncluirRegOutros.Text = .LoadString("F0584")

            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ParaCimaMenuItem.Text = .LoadString("F2525")
            ParaBaixoMenuItem.Text = .LoadString("F2526")
            EmitirMenuItem.Text = .LoadString("F0975")
            TerminarMenuItem.Text = .LoadString("F0976")
            EncerrarMenuItem.Text = .LoadString("F2947")
            RegMenuItem.Text = .LoadString("F0198")
            RegMaoObraMenuItem.Text = .LoadString("F0110")
            RegArtigoMenuItem.Text = .LoadString("F0583")
            RegOutrosMenuItem.Text = .LoadString("F0584")

        End With

        ' Carrega Unidade de Calendário
        With UndCalendario
            ' The three calendar units are added in a fixed order, so the selected index
            ' identifies the unit.
            .Items.Add(Funções.LoadString("F0280"))
            .Items.Add(Funções.LoadString("F0281"))
            .Items.Add(Funções.LoadString("F0282"))
        End With

        ' Carrega os tipos de OTs
        If OTParam.PrefixoOT Then CarregarTiposOT()

        ' Cria as colunas do ListView Ordens de Trabalho
        LV1 = LVOT
        ' The list gets eight columns. Column index 3 holds the state text that Emitir_Click
        ' overwrites for each row.
        With LVOT
            .Clear()

            .Columns.Add(Funções.LoadString("F0926"), 60, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0050"), 90, HorizontalAlignment.Left)
            ' The third column's caption code depends on the product: "AWW" and "AWWE" use one
            ' caption, and every other product uses the other.
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 160, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0095"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0044"), 75, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0431"), 75, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0674"), 75, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0100"), 75, HorizontalAlignment.Right)
        End With

        ' Inicia a ordenação das colunas
        CSOT.Data = False
        ' Sorting starts as a plain text comparison on the first column in ascending order.
        ' Attaching the sorter and calling Sort applies it at once.
        CSOT.Numeric = False
        CSOT.SortColumn = 0
        CSOT.Order = SortOrder.Ascending
        LVOT.ListViewItemSorter = CSOT

        With LVOT : .Sort() : End With

        ' The columns are resized only after all eight exist.
        Funções.RedimListView(LVOT)

        ' Tips
        With ToolTip
            .SetToolTip(CalcularCodProjecto, Funções.LoadString("F3726"))
            .SetToolTip(Emitir, Funções.LoadString("F3727"))
            .SetToolTip(Terminar, Funções.LoadString("F3728"))
            .SetToolTip(RNC, Funções.LoadString("F3729"))

            .SetToolTip(Incluir, Funções.LoadString("F0047"))
            .SetToolTip(Abrir, Funções.LoadString("F0086"))
            .SetToolTip(Excluir, Funções.LoadString("F0089"))
            .SetToolTip(ParaCima, Funções.LoadString("F2525"))
            .SetToolTip(ParaBaixo, Funções.LoadString("F2526"))
        End With

        ' Carrega os Centros de Custos do utilizador
        UtilizadorCentrosCusto.AddRange(Funções.CarregarUtilizadorCentrosCusto(Principal.Utilizador))
        UtilizadorClientes.AddRange(Funções.CarregarUtilizadorClientes(Principal.Utilizador))
        UtilizadorSistemas.AddRange(Funções.CarregarUtilizadorSistemas(Principal.Utilizador))

        ' Abrir Projecto
        If Me.Tag = "AbrirProjecto" Then

            ' In open mode the project type and code cannot be changed.
            CodTipoProjecto.Enabled = False
            CodProjecto.Enabled = False
            CalcularCodProjecto.Enabled = False

            AbrirProjecto()
            ' Aplicar is disabled after AbrirProjecto because filling the fields fires the change
            ' handlers, which enable it while Alterar is True.
            Aplicar.Enabled = False
        End If

        ' Projecto
        If Me.Tag = "IncluirProjecto" Then

            Me.Text = Funções.LoadString("F3731")

            ' Record navigation is hidden because creation mode works on a single new record.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' If the new project cannot be prepared, the dialog result is set to Cancel.
            If Not IncluirProjecto() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

            ' A new project starts in state "PR", and VerificarEstadoProjecto updates the controls
            ' for that state.
            EstadoProjecto.Tag = "PR"
            VerificarEstadoProjecto()

            CarregarTipoProjecto()

            TDMPrevisto.Text = 0.ToDecimal()
            CustoMaoObra.Text = 0.ToDecimal()
            CustoMateriais.Text = 0.ToDecimal()
            CustoOutros.Text = 0.ToDecimal()
            CustoTotal.Text = 0.ToDecimal()

            ' Disabled for the same reason as in open mode: the defaults above triggered the
            ' change handlers.
            Aplicar.Enabled = False

        End If

    End Sub

#End Region

#Region " Abrir_Click "

    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

        ' Se há OTs seleccionadas
        If LVOT.SelectedItems.Count Then
            ' SelectedItems.Count is used as a Boolean, so any nonzero count opens the selection.
            AbrirOT()

            ' Não há OTs seleccionadas
        Else
            MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

    End Sub

#End Region

#Region " Aplicar_Click "

    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click

        If Me.Tag = "AbrirProjecto" Then

            ' Each mode checks its own access code: MAN017 to save an existing project and MAN027
            ' to save a new one. Without access the click does nothing.
            If VerificarAcesso("MAN017") = False Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            If GravarProjecto() Then
                ' The action timestamps are cleared only after a successful save. If the save
                ' fails they are kept, so a retry still carries them.
                DataFunEmitir = Nothing
                DataFunTerminar = Nothing
                DataFunNaoRealizar = Nothing
                DataFunEncerrar = Nothing

                Aplicar.Enabled = False

            End If

            Me.Cursor = Cursors.Default

        End If

        If Me.Tag = "IncluirProjecto" Then

            If VerificarAcesso("MAN027") = False Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            If GravarProjecto() Then
                ' Alterar is cleared while the fields are reset, so the reset does not re-enable
                ' Aplicar. It is restored once the next project is ready.
                Alterar = False

                CodTipoProjecto.Tag = ""
                CarregarTipoProjecto()
                CodProjecto.Text = ""
                DscProjecto.Text = ""
                EstadoProjecto.Tag = "PR"
                VerificarEstadoProjecto()

                TDMPrevisto.Text = 0.ToDecimal()
                DataUltimo.DateValue = ""
                HoraUltimo.Text = ""
                DataProgramado.DateValue = ""
                HoraProgramado.Text = ""
                DataInicio.DateValue = ""
                HoraInicio.Text = ""
                DataFim.DateValue = ""
                HoraFim.Text = ""
                TarefasPlaneadas.Text = ""
                TarefasRealizadas.Text = ""
                LVOT.Items.Clear()
                OTS.Clear()
                OTSAcesso.Clear()

                CustoMaoObra.Text = 0.ToDecimal()
                CustoMateriais.Text = 0.ToDecimal()
                CustoOutros.Text = 0.ToDecimal()
                CustoTotal.Text = 0.ToDecimal()

                ' After a save, creation mode prepares the next blank project so the window stays
                ' open for more entries. If that fails, the dialog result becomes Cancel.
                If Not IncluirProjecto() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

                DataFunEmitir = Nothing
                DataFunTerminar = Nothing
                DataFunNaoRealizar = Nothing
                DataFunEncerrar = Nothing

                Alterar = True

                Aplicar.Enabled = False
            End If

            Me.Cursor = Cursors.Default

        End If

    End Sub

#End Region

#Region " CalcularCodProjecto_Click "

    Private Sub CalcularCodProjecto_Click(sender As Object, e As EventArgs) Handles CalcularCodProjecto.Click

        ' An empty Tag means no project type has been chosen yet, so the picker opens. Otherwise
        ' the type is reloaded from the code held in Tag.
        If CodTipoProjecto.Tag = "" Then
            SeleccionarTipoProjecto()

        Else
            CarregarTipoProjecto()

        End If

    End Sub

#End Region

#Region " Cancelar_Click "

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click

        ' Projecto
        If Me.Tag = "AbrirProjecto" Then
            ' In open mode, Cancel calls ApagarOT and then always returns Cancel.
            ApagarOT()
            Me.DialogResult = Windows.Forms.DialogResult.Cancel

        End If

        ' Projecto
        If Me.Tag = "IncluirProjecto" Then

            ' Creation mode follows the same rule as FormClosing: the result depends on whether
            ' ApagarProjecto succeeds.
            If ApagarProjecto() Then
                Me.DialogResult = DialogResult.Cancel

            Else
                Me.DialogResult = DialogResult.None

            End If

        End If

    End Sub

#End Region

#Region " CBDataFixa_CheckedChanged "

    Private Sub CBDataFixa_CheckedChanged(sender As Object, e As EventArgs) Handles CBDataFixa.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

#End Region

#Region " CBOTSel_CheckStateChanged "

    Private Sub CBOTSel_CheckStateChanged(sender As Object, e As EventArgs) Handles CBOTSel.CheckStateChanged

        ' The Focused test makes only a user's click act. Changes to CheckState made by code are
        ' ignored here.
        If Alterar And CBOTSel.Focused Then

            CBOTSel.Text = If(CBOTSel.CheckState = CheckState.Checked, Funções.LoadString("F2459"), Funções.LoadString("F2536"))
            For Each Item As ListViewItem In LVOT.Items
                ' When the box is checked, every row becomes selected and focused; when it is
                ' cleared, every row is deselected.
                Item.Selected = If(CBOTSel.CheckState = CheckState.Checked, True, False)
                Item.Focused = If(CBOTSel.CheckState = CheckState.Checked, True, False)
            Next

            ' Focus moves to the list so the new selection is shown as highlighted.
            LVOT.Select()
            LVOT.Focus()

        End If

    End Sub

#End Region

#Region " CMOT_Opening "

    Private Sub CMOT_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMOT.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        ' Counters for the selected rows, one for each state group defined by the image indices.
        Dim CntEmitidas As Integer = 0
        Dim CntTerminadas As Integer = 0
        Dim CntEmCurso As Integer = 0

        NoRato = True
        CMOT.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

        ' The state actions start hidden and are shown only when the rule below is met.
        EmitirMenuItem.Visible = False
        TerminarMenuItem.Visible = False
        EncerrarMenuItem.Visible = False
        Sep3MenuItem.Visible = False

        ' The state actions apply only to projects of type AgruparOT with at least one row
        ' selected.
        If RegTipoProjecto.TipoProjecto = Parametros.TipoProj.AgruparOT And LVOT.SelectedItems.Count Then

            For Each Item As ListViewItem In LVOT.SelectedItems
                ' Rows are grouped by their image index. Rows with index 6 or 7 fall into no
                ' group, so a selection that includes one matches no rule.
                If Item.ImageIndex = 0 Or Item.ImageIndex = 1 Or Item.ImageIndex = 2 Or Item.ImageIndex = 8 Then
                    CntEmitidas += 1

                ElseIf Item.ImageIndex = 3 Or Item.ImageIndex = 5 Then
                    CntEmCurso += 1

                ElseIf Item.ImageIndex = 4 Then
                    CntTerminadas += 1

                End If
            Next

            ' The And here is a bitwise And of an Integer and a Boolean. True converts to -1, so
            ' the result is the count when all selected rows share the group and 0 otherwise.
            ' Example: 3 rows selected, all with index 0, 1, 2 or 8, shows Emitir. If two are
            ' issued and one has index 4, nothing is shown.
            If CntEmitidas And CntEmitidas = LVOT.SelectedItems.Count Then
                EmitirMenuItem.Visible = True
                Sep3MenuItem.Visible = True

            ElseIf CntEmCurso And CntEmCurso = LVOT.SelectedItems.Count Then
                TerminarMenuItem.Visible = True
                Sep3MenuItem.Visible = True

            ElseIf CntTerminadas And CntTerminadas = LVOT.SelectedItems.Count Then
                EncerrarMenuItem.Visible = True
                Sep3MenuItem.Visible = True

            End If
        End If

    End Sub

#End Region

#Region " CodProjecto "

    Private Sub CodProjecto_GotFocus(sender As System.Object, e As System.EventArgs) Handles CodProjecto.GotFocus, DscProjecto.GotFocus, TDMPrevisto.GotFocus, Calendario.GotFocus
        ' This handler is shared by four text boxes, so each sender must be a TextBox for the cast
        ' to work.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodProjecto_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodProjecto.KeyPress, Calendario.KeyPress
        ' Each typed character passes through ValidarNumeroInteiro, and the character it returns
        ' replaces the one that was typed.
        e.KeyChar = Funções.ValidarNumeroInteiro(e.KeyChar)
    End Sub

    Private Sub CodProjecto_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodProjecto.LostFocus
        If IsNumeric(CodProjecto.Text) Then
            ' A numeric code is padded to six digits and focus moves on to the description; for
            ' example, "42" becomes "000042". A code that is not numeric is left as it is, and
            ' focus stays.
            CodProjecto.Text = CInt(CodProjecto.Text).ToString("000000")
            DscProjecto.Focus()
        End If
    End Sub

    Private Sub CodProjecto_TextChanged(sender As System.Object, e As System.EventArgs) Handles CodProjecto.TextChanged, DscProjecto.TextChanged, TDMPrevisto.TextChanged, Calendario.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

#End Region

#Region " CodTipoProjecto "

    Private Sub CodTipoProjecto_GotFocus(sender As System.Object, e As System.EventArgs) Handles CodTipoProjecto.GotFocus
        CodTipoProjecto.SelectAll()
    End Sub

    Private Sub CodTipoProjecto_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodTipoProjecto.KeyDown
        ' F4 opens the project type picker, just as the calculate button does when no type is set.
        If e.KeyCode = Keys.F4 Then SeleccionarTipoProjecto()
    End Sub

    Private Sub CodTipoProjecto_LostFocus(sender As Object, e As System.EventArgs) Handles CodTipoProjecto.LostFocus
        If CodTipoProjecto.Text = "" Then

            ' Tag holds the type code the user typed or chose. An empty text clears it.
            CodTipoProjecto.Tag = ""

        Else
            If CodTipoProjecto.Tag <> "" Then
                ' Tag is kept while the text still starts with it, and is replaced by the text
                ' otherwise. Example: Tag "AB" with text "AB1" keeps "AB"; text "XY" makes Tag
                ' "XY".
                If Not CodTipoProjecto.Text.StartsWith(CodTipoProjecto.Tag) Then CodTipoProjecto.Tag = CodTipoProjecto.Text

            Else
                CodTipoProjecto.Tag = CodTipoProjecto.Text

            End If
        End If

        ' The type is reloaded every time the field loses focus, whether or not the text changed.
        CarregarTipoProjecto()

    End Sub

    Private Sub CodTipoProjecto_TextChanged(sender As System.Object, e As System.EventArgs) Handles CodTipoProjecto.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            ' The IsNot Nothing test guards StartsWith, which throws when its argument is Nothing.
            ' Once the text no longer starts with Tag, Tag is cleared, so the next focus loss
            ' takes the text as the new code.
            If CodTipoProjecto.Tag IsNot Nothing AndAlso Not CodTipoProjecto.Text.StartsWith(CodTipoProjecto.Tag) Then CodTipoProjecto.Tag = ""
        End If
    End Sub

#End Region

#Region " CustoMaoObra_Paint "

    ''' <summary>
    ''' One handler draws a CadetBlue border around six display controls.
    ''' </summary>
    Private Sub CustoMaoObra_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TipoProjecto.Paint, TipoTrabalho.Paint, CustoMaoObra.Paint, CustoMateriais.Paint, CustoOutros.Paint, CustoTotal.Paint

        ' The width and height are reduced by one so the right and bottom edges fall inside the
        ' control. Width and height are read late-bound from sender.
        Dim Rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)

    End Sub

#End Region

#Region " DataFim_DateValueChanged "

    Private Sub DataFim_DateValueChanged() Handles DataFim.DateValueChanged, DataInicio.DateValueChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

#End Region

#Region " DataProgramado "

    Private Sub DataProgramado_DateValueChanged() Handles DataProgramado.DateValueChanged
        If Alterar Then
            Aplicar.Enabled = True

            ' The work-order states are recalculated whenever the scheduled date changes while
            ' Alterar is set.
            ActualizarEstadosOT()

        End If
    End Sub

    Private Sub DataProgramado_LostFocus(sender As Object, e As System.EventArgs) Handles DataProgramado.LostFocus
        If Alterar And IsDate(DataProgramado.DateValue) Then
            ' An empty scheduled hour defaults to the start of the working day, formatted as
            ' "HH:mm".
            If HoraProgramado.Text = "" Then HoraProgramado.Text = Propriedades.HorárioTrabalho.InicioTrabalho.ToString("HH:mm")
        End If
    End Sub

#End Region

#Region " Emitir_Click "

    Private Sub Emitir_Click(sender As System.Object, e As System.EventArgs) Handles Emitir.Click

        ' AndAlso tests the conditions in order and stops at the first False. The access check and
        ' the validations therefore run only for projects still in state "PR", and the later
        ' checks run only if the earlier ones pass.
        If EstadoProjecto.Tag = "PR" _
        AndAlso VerificarProjectoBloqueado() _
        AndAlso VerificarAcesso("MAN028") _
        AndAlso ValidarDados() _
        AndAlso VerificarDatasExecucao() Then

            ' Issuing requires at least one work order in the list.
            If LVOT.Items.Count Then

                ' The issue time is kept until the next successful save, when Aplicar_Click clears
                ' it.
                DataFunEmitir = Now
                EstadoProjecto.Tag = "EM"
                VerificarEstadoProjecto()

                ' The start date and time come from the scheduled date and hour when DataEmissao
                ' is DataProgramada, and from the current time otherwise. For example, a scheduled
                ' hour of "08:30" gives HoraInicio "08:30".
                If OTParam.DataEmissao = EnumDataEmissao.DataProgramada Then
                    DataInicio.DateValue = CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat)
                    HoraInicio.Text = CDate(DataProgramado.DateValue + " " + HoraProgramado.Text).ToString("HH:mm")
                Else
                    DataInicio.DateValue = Now.ToString(Propriedades.DateFormat)
                    HoraInicio.Text = Now.ToString("HH:mm")
                End If

                DataInicio.Focus()

                For Each Item As ListViewItem In LVOT.Items
                    ' Each row gets the in-progress state text and image 3, so CMOT_Opening then
                    ' counts these rows as in progress and can offer Terminar.
                    Item.SubItems.Item(3).Text = Funções.LoadString("F0418")
                    Item.ImageIndex = 3
                Next

                ' The new state exists only in the window until the user saves with Aplicar.
                Aplicar.Enabled = True

            Else
                ' The window switches to the tab at index 2 so the empty list is in view. DoEvents
                ' lets that tab repaint before the modal message box blocks.
                TBProjecto.SelectedIndex = 2
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3750"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                LVOT.Select()
                LVOT.Focus()

            End If
        End If

    End Sub

#End Region

#End Region

End Class
