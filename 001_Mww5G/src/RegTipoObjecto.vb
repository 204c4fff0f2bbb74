' Maintains one object-type record in a form that runs in one of three modes chosen by its Tag
' string: editing an existing record, entering a new one, or starting a new one as a copy of the
' record selected in the main list. The Load handler localizes captions, sets up sorting on the
' organ, symptom and cause lists, and then prepares the fields for the current mode. Aplicar_Click
' branches on the same Tag, checks access under "WIZ201", and either saves or inserts. The
' characteristic boxes Car01 to Car40 share one marker text, a single Chr(31), which their
' GotFocus handler clears.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization
Imports System.Data.OleDb
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegTipoObjecto
    Inherits System.Windows.Forms.Form

    Friend WithEvents LB33 As System.Windows.Forms.Label
    Friend WithEvents LB39 As System.Windows.Forms.Label
    Friend WithEvents Car34 As System.Windows.Forms.TextBox
    Friend WithEvents LB34 As System.Windows.Forms.Label
    Friend WithEvents Car38 As System.Windows.Forms.TextBox
    Friend WithEvents Car35 As System.Windows.Forms.TextBox
    Friend WithEvents LB35 As System.Windows.Forms.Label
    Friend WithEvents LB38 As System.Windows.Forms.Label
    Friend WithEvents LB36 As System.Windows.Forms.Label
    Friend WithEvents Car36 As System.Windows.Forms.TextBox
    Friend WithEvents Car37 As System.Windows.Forms.TextBox
    Friend WithEvents LB37 As System.Windows.Forms.Label
    Friend WithEvents TBOrgaos As System.Windows.Forms.TabPage
    Friend WithEvents LVOrgaos As WindowsControl.ListViewMWW
    Friend WithEvents ExcluirOrgao As System.Windows.Forms.Button
    Friend WithEvents AbrirOrgao As System.Windows.Forms.Button
    Friend WithEvents IncluirOrgao As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TBSintomas As System.Windows.Forms.TabPage
    Friend WithEvents LVSintomas As WindowsControl.ListViewMWW
    Friend WithEvents TBCausas As System.Windows.Forms.TabPage
    Friend WithEvents LVCausas As WindowsControl.ListViewMWW
    Friend WithEvents ExcluirSintoma As System.Windows.Forms.Button
    Friend WithEvents IncluirSintoma As System.Windows.Forms.Button
    Friend WithEvents ExcluirCausa As System.Windows.Forms.Button
    Friend WithEvents IncluirCausa As System.Windows.Forms.Button

    Private Sub RegTipoObjecto_Load(ByVal sender As Object,
                                    ByVal e As System.EventArgs) Handles MyBase.Load

        ' The language is copied before any LoadString call below, so the captions are loaded with
        ' the current setting.
        Idioma = Propriedades.Idioma

        With Funções
            LBCodigo.Text = .LoadString("F0181") & ":"
            LBDescricao.Text = .LoadString("F0137") & ":"
            ' The characteristic tabs are split into two ranges of twenty slots, 01..20 and
            ' 21..40, to match Car01 to Car40.
            TBCaract01.Text = .LoadString("F0623") & " 01..20"
            TBCaract02.Text = .LoadString("F0623") & " 21..40"
            TBOrgaos.Text = .LoadString("F1638")
            TBSintomas.Text = .LoadString("F1630")
            TBCausas.Text = .LoadString("F1622")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
        End With

        LV1 = LVOrgaos

        With LVOrgaos

            .Clear()
            ' The organ list has one column 468 wide, the same total as the two columns of the
            ' other lists (98 + 370 = 468).
            .Columns.Add(Funções.LoadString("F0137"), 468, HorizontalAlignment.Left)

            ' The sorter compares column 0 as plain text, not as dates or numbers, in ascending
            ' order; the other two lists get the same settings on their own sorters.
            CSOrgaos.Data = False
            CSOrgaos.Numeric = False
            CSOrgaos.SortColumn = 0
            CSOrgaos.Order = SortOrder.Ascending

            ' Each list gets its own sorter instance, so changing one list's sort column or order
            ' leaves the others alone.
            .ListViewItemSorter = CSOrgaos
            .Sort()
            Funções.RedimListView(LVOrgaos)

        End With

        With LVSintomas
            .Clear()
            ' Symptoms and causes show a code column before the description, unlike organs, which
            ' show only the description.
            .Columns.Add(Funções.LoadString("F0181"), 98, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 370, HorizontalAlignment.Left)

            CSSintomas.Data = False
            CSSintomas.Numeric = False
            CSSintomas.SortColumn = 0
            CSSintomas.Order = SortOrder.Ascending

            .ListViewItemSorter = CSSintomas
            .Sort()
            Funções.RedimListView(LVSintomas)
        End With

        With LVCausas

            .Clear()
            .Columns.Add(Funções.LoadString("F0181"), 98, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 370, HorizontalAlignment.Left)

            CSCausas.Data = False
            CSCausas.Numeric = False
            CSCausas.SortColumn = 0
            CSCausas.Order = SortOrder.Ascending

            .ListViewItemSorter = CSCausas
            .Sort()
            Funções.RedimListView(LVCausas)
        End With

        With ToolTip

            .SetToolTip(IncluirOrgao, Funções.LoadString("F0047"))
            .SetToolTip(IncluirSintoma, Funções.LoadString("F0047"))
            .SetToolTip(IncluirCausa, Funções.LoadString("F0047"))

            .SetToolTip(AbrirOrgao, Funções.LoadString("F0086"))

            .SetToolTip(ExcluirOrgao, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirSintoma, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirCausa, Funções.LoadString("F0089"))
        End With

        ' The three Tag checks are separate Ifs, but Tag can equal only one of the strings, so at
        ' most one branch runs; any other Tag value leaves just the captions and list setup.
        If Tag = "AlterarTipoObjecto" Then

            ' RegAlteracoes is copied from Propriedades before AbrirTipoObjecto runs, so the
            ' opening step sees the current value.
            RegAlteracoes = Propriedades.RegAlteracoes

            Text = Funções.LoadString("F0551")

            AbrirTipoObjecto()

        End If

        If Tag = "IncluirTipoObjecto" Then

            Text = Funções.LoadString("F0552")

            ' Characteristics are loaded first and the slot texts are filled in afterwards, so the
            ' defaults below are what the user sees.
            CarregarCaracteristicas()

            ' The first four slots get localized names in upper case as defaults; slots 05 to 40
            ' get the Chr(31) marker instead of a blank.
            Car01.Text = Funções.LoadString("F0553").ToUpper
            Car02.Text = Funções.LoadString("F0554").ToUpper
            Car03.Text = Funções.LoadString("F0555").ToUpper
            Car04.Text = Funções.LoadString("F0556").ToUpper

            ' StrDup(1, Chr(31)) is just the one character Chr(31); Car01_GotFocus compares
            ' against this same value to empty the box on focus.
            Car05.Text = StrDup(1, Chr(31))
            Car06.Text = StrDup(1, Chr(31))
            Car07.Text = StrDup(1, Chr(31))
            Car08.Text = StrDup(1, Chr(31))
            Car09.Text = StrDup(1, Chr(31))
            Car10.Text = StrDup(1, Chr(31))
            Car11.Text = StrDup(1, Chr(31))
            Car12.Text = StrDup(1, Chr(31))
            Car13.Text = StrDup(1, Chr(31))
            Car14.Text = StrDup(1, Chr(31))
            Car15.Text = StrDup(1, Chr(31))
            Car16.Text = StrDup(1, Chr(31))
            Car17.Text = StrDup(1, Chr(31))
            Car18.Text = StrDup(1, Chr(31))
            Car19.Text = StrDup(1, Chr(31))
            Car20.Text = StrDup(1, Chr(31))
            Car21.Text = StrDup(1, Chr(31))
            Car22.Text = StrDup(1, Chr(31))
            Car23.Text = StrDup(1, Chr(31))
            Car24.Text = StrDup(1, Chr(31))
            Car25.Text = StrDup(1, Chr(31))
            Car26.Text = StrDup(1, Chr(31))
            Car27.Text = StrDup(1, Chr(31))
            Car28.Text = StrDup(1, Chr(31))
            Car29.Text = StrDup(1, Chr(31))
            Car30.Text = StrDup(1, Chr(31))
            Car31.Text = StrDup(1, Chr(31))
            Car32.Text = StrDup(1, Chr(31))
            Car33.Text = StrDup(1, Chr(31))
            Car34.Text = StrDup(1, Chr(31))
            Car35.Text = StrDup(1, Chr(31))
            Car36.Text = StrDup(1, Chr(31))
            Car37.Text = StrDup(1, Chr(31))
            Car38.Text = StrDup(1, Chr(31))
            Car39.Text = StrDup(1, Chr(31))
            Car40.Text = StrDup(1, Chr(31))

            ' Record navigation is hidden because a new record has no neighbours to move between;
            ' repeat mode hides it too.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

        End If

        If Tag = "RepetirTipoObjecto" Then

            Text = Funções.LoadString("F0557")

            ' The code to copy comes from the Text of the first selected item in the main list.
            ' This expects at least one selected item, because SelectedItems(0) raises an error
            ' when the selection is empty.
            CodTipoObjecto = Principal.SelTiposObjectos.LVParam.SelectedItems(0).Text

            LerTipoObjecto()

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

        End If

        ' Apply is disabled after the setup of every mode, so the form opens with nothing pending.
        Aplicar.Enabled = False

    End Sub

    Private Sub Abrir_Click(ByVal sender As Object,
                            ByVal e As System.EventArgs) Handles Abrir.Click,
                                                                 AbrirOrgao.Click

        ' The context menu entry and the organ button share this handler, so both open the organ
        ' entry the same way.
        AbrirTipoObjectoOrgao()

    End Sub

    Private Sub Aplicar_Click(ByVal sender As Object,
                              ByVal e As System.EventArgs) Handles Aplicar.Click

        If Tag = "AlterarTipoObjecto" Then
            ' In edit mode Apply is disabled only when GravarTipoObjecto returns True; after a
            ' failed save it stays enabled so the user can retry.
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
                If GravarTipoObjecto() Then Aplicar.Enabled = False
            End If
        End If

        If Tag = "IncluirTipoObjecto" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then

                ' A successful insert does not close the form; everything from here to the end of
                ' the block resets the fields so the next record can be typed in.
                If IncluirTipoObjecto() Then

                    ' Alterar is False while the fields are reset and True again afterwards, so
                    ' any code that reads it in between sees False.
                    Alterar = False

                    Codigo.Text = ""
                    Descricao.Text = ""

                    ' The reset repeats the new-record setup from the Load handler:
                    ' characteristics are reloaded, then the four localized defaults and the
                    ' Chr(31) markers in slots 05 to 40.
                    CarregarCaracteristicas()

                    Car01.Text = Funções.LoadString("F0553").ToUpper
                    Car02.Text = Funções.LoadString("F0554").ToUpper
                    Car03.Text = Funções.LoadString("F0555").ToUpper
                    Car04.Text = Funções.LoadString("F0556").ToUpper

                    Car05.Text = StrDup(1, Chr(31))
                    Car06.Text = StrDup(1, Chr(31))
                    Car07.Text = StrDup(1, Chr(31))
                    Car08.Text = StrDup(1, Chr(31))
                    Car09.Text = StrDup(1, Chr(31))
                    Car10.Text = StrDup(1, Chr(31))
                    Car11.Text = StrDup(1, Chr(31))
                    Car12.Text = StrDup(1, Chr(31))
                    Car13.Text = StrDup(1, Chr(31))
                    Car14.Text = StrDup(1, Chr(31))
                    Car15.Text = StrDup(1, Chr(31))
                    Car16.Text = StrDup(1, Chr(31))
                    Car17.Text = StrDup(1, Chr(31))
                    Car18.Text = StrDup(1, Chr(31))
                    Car19.Text = StrDup(1, Chr(31))
                    Car20.Text = StrDup(1, Chr(31))
                    Car21.Text = StrDup(1, Chr(31))
                    Car22.Text = StrDup(1, Chr(31))
                    Car23.Text = StrDup(1, Chr(31))
                    Car24.Text = StrDup(1, Chr(31))
                    Car25.Text = StrDup(1, Chr(31))
                    Car26.Text = StrDup(1, Chr(31))
                    Car27.Text = StrDup(1, Chr(31))
                    Car28.Text = StrDup(1, Chr(31))
                    Car29.Text = StrDup(1, Chr(31))
                    Car30.Text = StrDup(1, Chr(31))
                    Car31.Text = StrDup(1, Chr(31))
                    Car32.Text = StrDup(1, Chr(31))
                    Car33.Text = StrDup(1, Chr(31))
                    Car34.Text = StrDup(1, Chr(31))
                    Car35.Text = StrDup(1, Chr(31))
                    Car36.Text = StrDup(1, Chr(31))
                    Car37.Text = StrDup(1, Chr(31))
                    Car38.Text = StrDup(1, Chr(31))
                    Car39.Text = StrDup(1, Chr(31))
                    Car40.Text = StrDup(1, Chr(31))

                    ' A fresh DscIdioma replaces the previous one, so descriptions entered for the
                    ' last record are not carried into the next.
                    DscParam = New DscIdioma

                    ' Each list view is cleared together with its collection (DscOrgaos, Sintomas,
                    ' Causas), so the screen and the stored data start empty at the same time.
                    LVOrgaos.Items.Clear()
                    DscOrgaos.Clear()

                    LVSintomas.Items.Clear()
                    Sintomas.Clear()

                    LVCausas.Items.Clear()
                    Causas.Clear()

                    ' Focus goes back to the code field, which also selects its text through
                    ' Codigo_GotFocus.
                    Codigo.Focus()

                    Aplicar.Enabled = False

                    Alterar = True

                End If
            End If
        End If

        ' In repeat mode Tag stays unchanged after a successful insert, so Apply is disabled, but
        ' the fields keep the copied values.
        If Tag = "RepetirTipoObjecto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
                If IncluirTipoObjecto() Then Aplicar.Enabled = False
            End If
        End If

    End Sub

    Private Sub Cancelar_Click(ByVal sender As Object,
                               ByVal e As System.EventArgs) Handles Cancelar.Click

        ' Setting DialogResult on a form shown modally closes it and returns Cancel to the caller.
        DialogResult = DialogResult.Cancel

    End Sub

    Private Sub CMOrgaos_Opening(ByVal sender As Object,
                                 ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' MousePosition is in screen coordinates, which is what this Show overload takes, so the
        ' menu opens at the pointer.
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    Private Sub Codigo_GotFocus(ByVal sender As Object,
                                ByVal e As System.EventArgs) Handles Codigo.GotFocus,
                                                                     Descricao.GotFocus

        ' Both fields select all their text on focus, so typing replaces the old value instead of
        ' adding to it. DirectCast is valid because only TextBox events are wired to this handler.
        DirectCast(sender, TextBox).SelectAll()

    End Sub

    Private Sub Car01_GotFocus(ByVal sender As System.Object,
                               ByVal e As System.EventArgs) Handles Car01.GotFocus,
                                                                    Car04.GotFocus,
                                                                    Car02.GotFocus,
                                                                    Car03.GotFocus,
                                                                    Car05.GotFocus,
                                                                    Car06.GotFocus,
                                                                    Car07.GotFocus,
                                                                    Car08.GotFocus,
                                                                    Car09.GotFocus,
                                                                    Car10.GotFocus,
                                                                    Car11.GotFocus,
                                                                    Car12.GotFocus,
                                                                    Car13.GotFocus,
                                                                    Car14.GotFocus,
                                                                    Car15.GotFocus,
                                                                    Car16.GotFocus,
                                                                    Car17.GotFocus,
                                                                    Car18.GotFocus,
                                                                    Car19.GotFocus,
                                                                    Car20.GotFocus,
                                                                    Car21.GotFocus,
                                                                    Car22.GotFocus,
                                                                    Car23.GotFocus,
                                                                    Car24.GotFocus,
                                                                    Car25.GotFocus,
                                                                    Car26.GotFocus,
                                                                    Car27.GotFocus,
                                                                    Car28.GotFocus,
                                                                    Car29.GotFocus,
                                                                    Car30.GotFocus,
                                                                    Car31.GotFocus,
                                                                    Car32.GotFocus,
                                                                    Car33.GotFocus,
                                                                    Car34.GotFocus,
                                                                    Car35.GotFocus,
                                                                    Car36.GotFocus,
                                                                    Car37.GotFocus,
                                                                    Car38.GotFocus,
                                                                    Car39.GotFocus,
                                                                    Car40.GotFocus

        ' With Option Strict Off the Object sender converts to TextBox implicitly; every event
        ' listed in Handles comes from one of the forty Car text boxes.
        Dim BotaoActivo As TextBox = sender

        ' Selecting all first means a real value can be overwritten by typing straight away.
        BotaoActivo.SelectAll()

        ' A box that holds only the Chr(31) marker is emptied on entry, so the user starts typing
        ' in a blank field rather than after the marker; a box with any other text keeps it.
        If BotaoActivo.Text = StrDup(1, Chr(31)) Then
            BotaoActivo.Text = ""
        End If

    End Sub

End Class
