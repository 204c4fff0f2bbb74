' Lets the user view and edit stored application preferences, with values read from and written to
' a shared Properties object, and captions taken from Functions.LoadString. On load, the form
' fills the captions and combo lists, shows the Geral section and copies the stored values into
' the controls. Clicking the left-hand labels switches which section panel is visible through
' SeleccionarTabulador. OK calls GravarPreferencias to write the control values back before
' closing. The request-alert settings are read and written only when Principal.Produto is AWW, IWW
' or MWW.
Imports ObsaRen

Public Class Preferencias

    ''' <summary>
    ''' Functions and Properties are both set up with Principal.Produto when the form is
    ''' constructed, so they use the product that is active at that point.
    ''' </summary>
    Dim Funcoes As New Functions With {
            .Produto = Principal.Produto
            }
    Dim IApp As New IdiomaApp
    Dim Propriedades As New Properties With {
            .Produto = Principal.Produto
            }

    Private Sub Preferencias_Load(sender As Object, e As EventArgs) Handles Me.Load

        With Funcoes

            Me.Text = .LoadString("F1056")
            LBPreferencias.Text = .LoadString("F1056")

            LBGeral.Text = .LoadString("F0478")
            LBIdioma.Text = .LoadString("F1418")
            CBGravarAuto.Text = .LoadString("F3005")
            LBRelatorios.Text = .LoadString("F2371")
            CBFecharRelatorios.Text = .LoadString("F3248")

            LBTrabalhos.Text = .LoadString("F0575")
            LBPlanGraf.Text = .LoadString("F1830")
            LBEscalaTempo.Text = .LoadString("F1856")
            LBPrimeiroDia.Text = .LoadString("F1857")
            LBOTTerminar.Text = .LoadString("F1001")
            CBOTIndisponibilidades.Text = .LoadString("F2913")
            CBOTRegMaoObraSug.Text = .LoadString("F5120")
            CBOTEncerrar.Text = .LoadString("F3003")

            LBPedMan.Text = .LoadString("F1659")
            CBPedidosManAlerta.Text = .LoadString("F1649")

            LBReqMat.Text = .LoadString("F2164")
            CBPedidosMatAlerta.Text = .LoadString("F3210")

            LBReqCmp.Text = .LoadString("F3273")
            CBPedidosCmpAlerta.Text = .LoadString("F3305")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")

        End With

        ' The languages are listed alphabetically by description, and are later matched by their
        ' text rather than their position, so this ordering does not affect which language number
        ' is saved.
        For Each X As IdiomaApp.Idiomas In IApp.DscIdiomas.OrderBy(Function(Y) Y.DscIdioma)
            CBIdioma.Items.Add(X.DscIdioma)
        Next

        ' The position of each entry is what gets stored in CalendarioEscalaTempo. For example,
        ' index 3 is the "15" entry, so reordering or inserting items would change the meaning of
        ' values already saved.
        With CBEsclaTempo
            .Items.Clear()
            .Items.Add("5 " & Funcoes.LoadString("F1858"))
            .Items.Add("6 " & Funcoes.LoadString("F1858"))
            .Items.Add("10 " & Funcoes.LoadString("F1858"))
            .Items.Add("15 " & Funcoes.LoadString("F1858"))
            .Items.Add("30 " & Funcoes.LoadString("F1858"))
            .Items.Add("60 " & Funcoes.LoadString("F1858"))
        End With

        ' As with the time scale, the selected index is saved as CalendarioPrimeiroDia, so these
        ' seven entries must keep their order.
        With CBPrimeiroDia
            .Items.Clear()
            .Items.Add(Funcoes.LoadString("F1859"))
            .Items.Add(Funcoes.LoadString("F1860"))
            .Items.Add(Funcoes.LoadString("F1861"))
            .Items.Add(Funcoes.LoadString("F1862"))
            .Items.Add(Funcoes.LoadString("F1863"))
            .Items.Add(Funcoes.LoadString("F1864"))
            .Items.Add(Funcoes.LoadString("F1865"))
        End With

        ToolTip.SetToolTip(SelRelatorios, Funcoes.LoadString("F1062"))

        ' Both combo lists must be filled before CarregarPreferencias runs, because setting
        ' SelectedIndex on a list without that many items throws ArgumentOutOfRangeException.
        SeleccionarTabulador("Geral")
        CarregarPreferencias()

    End Sub

    ''' <summary>
    ''' Marking the wheel event as handled stops the mouse wheel from changing the selection in
    ''' these combo boxes, for example while the user scrolls past them.
    ''' </summary>
    Private Sub CBEsclaTempo_MouseWheel(sender As Object, e As MouseEventArgs) Handles CBEsclaTempo.MouseWheel, CBPrimeiroDia.MouseWheel, CBIdioma.MouseWheel
        CType(e, HandledMouseEventArgs).Handled = True
    End Sub

    ''' <summary>
    ''' The same two handlers give all five section labels a hover highlight and then restore the
    ''' normal background.
    ''' </summary>
    Private Sub LBGeral_MouseEnter(sender As Object, e As EventArgs) Handles LBGeral.MouseEnter, LBReqMat.MouseEnter, LBPedMan.MouseEnter, LBTrabalhos.MouseEnter, LBReqCmp.MouseEnter
        CType(sender, Label).BackColor = Color.Silver
    End Sub

    Private Sub LBGeral_MouseLeave(sender As Object, e As EventArgs) Handles LBGeral.MouseLeave, LBReqMat.MouseLeave, LBPedMan.MouseLeave, LBTrabalhos.MouseLeave, LBReqCmp.MouseLeave
        CType(sender, Label).BackColor = SystemColors.Control
    End Sub

    Private Sub LBGeral_MouseUp(sender As Object, e As MouseEventArgs) Handles LBGeral.MouseUp
        If e.Button = MouseButtons.Left Then SeleccionarTabulador("Geral")
    End Sub

    Private Sub LBPedMan_MouseUp(sender As Object, e As MouseEventArgs) Handles LBPedMan.MouseUp
        ' Only AWW, IWW and MWW can open the request sections, and clicks in other editions do nothing.
        If e.Button = MouseButtons.Left AndAlso (Principal.Produto = "AWW" OrElse Principal.Produto = "IWW" OrElse Principal.Produto = "MWW") Then SeleccionarTabulador("PedMan")
    End Sub

    Private Sub LBReqCmp_MouseUp(sender As Object, e As MouseEventArgs) Handles LBReqCmp.MouseUp
        If e.Button = MouseButtons.Left AndAlso (Principal.Produto = "AWW" OrElse Principal.Produto = "IWW" OrElse Principal.Produto = "MWW") Then SeleccionarTabulador("ReqCmp")
    End Sub

    Private Sub LBReqMat_MouseUp(sender As Object, e As MouseEventArgs) Handles LBReqMat.MouseUp
        If e.Button = MouseButtons.Left AndAlso (Principal.Produto = "AWW" OrElse Principal.Produto = "IWW" OrElse Principal.Produto = "MWW") Then SeleccionarTabulador("ReqMat")
    End Sub

    Private Sub LBTrabalhos_MouseUp(sender As Object, e As MouseEventArgs) Handles LBTrabalhos.MouseUp
        If e.Button = MouseButtons.Left Then SeleccionarTabulador("Trabalhos")
    End Sub

    Private Sub LocRelatorios_GotFocus(sender As Object, e As EventArgs) Handles LocRelatorios.GotFocus
        LocRelatorios.SelectAll()
    End Sub

    Private Sub LocRelatorios_KeyDown(sender As Object, e As KeyEventArgs) Handles LocRelatorios.KeyDown
        ' F4 in the path box opens the same folder picker as the SelRelatorios button.
        If e.KeyCode = Keys.F4 Then SeleccionarPastaRelatorios()
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' The form closes with DialogResult.OK only when saving reports success.
        ' GravarPreferencias currently returns True on every path.
        If GravarPreferencias() Then DialogResult = DialogResult.OK
    End Sub

    Private Sub SelRelatorios_Click(sender As Object, e As EventArgs) Handles SelRelatorios.Click
        SeleccionarPastaRelatorios()
    End Sub

    Public Sub CarregarPreferencias()

        With Propriedades

            ' Finds the language whose number equals the stored Idioma, takes its description, and
            ' selects the combo item with that same text.
            CBIdioma.SelectedIndex = CBIdioma.Items.IndexOf(IApp.DscIdiomas.FirstOrDefault(Function(X) X.NroIdioma = .Idioma).DscIdioma)
            CBGravarAuto.Checked = .GravarAutoReg
            LocRelatorios.Text = .LocRelatorios
            CBFecharRelatorios.Checked = .FecharRelatorios

            ' The stored integers are used directly as list positions, matching how
            ' GravarPreferencias saves them.
            CBEsclaTempo.SelectedIndex = .CalendarioEscalaTempo
            CBPrimeiroDia.SelectedIndex = .CalendarioPrimeiroDia

            CBOTIndisponibilidades.Checked = .OTIndisponibilidades
            CBOTRegMaoObraSug.Checked = .OTRegistosMaoObra
            CBOTEncerrar.Checked = .OTEncerrar

            ' In other products these three checkboxes are not loaded and keep their designer
            ' state.
            If Principal.Produto = "AWW" Or
                    Principal.Produto = "IWW" Or
                    Principal.Produto = "MWW" Then CBPedidosManAlerta.Checked = .PedidosManReg.Alerta

            If Principal.Produto = "AWW" Or
                    Principal.Produto = "IWW" Or
                    Principal.Produto = "MWW" Then CBPedidosMatAlerta.Checked = .PedidosMatAlerta

            If Principal.Produto = "AWW" Or
                    Principal.Produto = "IWW" Or
                    Principal.Produto = "MWW" Then CBPedidosCmpAlerta.Checked = .PedidosCmpAlerta

        End With

    End Sub

    Public Function GravarPreferencias() As Boolean

        ' PedidosManReg is read, its Alerta is changed, and the whole value is assigned back to
        ' Propriedades, so the change is stored through that assignment. The New instance is only
        ' a placeholder until it is replaced.
        Dim SelReg As New PedidosManReg

        With Propriedades

            ' This is the reverse of the lookup in CarregarPreferencias: the selected description
            ' is mapped back to its language number.
            .Idioma = IApp.DscIdiomas.FirstOrDefault(Function(X) X.DscIdioma = CBIdioma.Text).NroIdioma
            .GravarAutoReg = CBGravarAuto.Checked
            .LocRelatorios = LocRelatorios.Text
            .FecharRelatorios = CBFecharRelatorios.Checked

            .CalendarioEscalaTempo = CBEsclaTempo.SelectedIndex
            .CalendarioPrimeiroDia = CBPrimeiroDia.SelectedIndex

            .OTIndisponibilidades = CBOTIndisponibilidades.Checked
            .OTRegistosMaoObra = CBOTRegMaoObraSug.Checked
            .OTEncerrar = CBOTEncerrar.Checked

            ' The request-alert values are written only for the same three products that can open
            ' those sections, so other products leave the stored values unchanged.
            If Principal.Produto = "AWW" Or
                    Principal.Produto = "IWW" Or
                    Principal.Produto = "MWW" Then
                SelReg = .PedidosManReg
                SelReg.Alerta = CBPedidosManAlerta.Checked
                .PedidosManReg = SelReg
            End If

            If Principal.Produto = "AWW" Or
                    Principal.Produto = "IWW" Or
                    Principal.Produto = "MWW" Then .PedidosMatAlerta = CBPedidosMatAlerta.Checked

            If Principal.Produto = "AWW" Or
                    Principal.Produto = "IWW" Or
                    Principal.Produto = "MWW" Then .PedidosCmpAlerta = CBPedidosCmpAlerta.Checked

        End With

        Return True

    End Function

    Sub SeleccionarPastaRelatorios()

        With New FolderBrowserDialog

            .Description = Funcoes.LoadString("F1057") & ":"
            ' The current text is used as the starting folder only when that folder exists.
            ' Otherwise the dialog opens at its own default, and the text box changes only if the
            ' user confirms with OK.
            If IO.Directory.Exists(LocRelatorios.Text) Then .SelectedPath = LocRelatorios.Text
            If .ShowDialog = DialogResult.OK Then LocRelatorios.Text = .SelectedPath

        End With

    End Sub

    ''' <summary>
    ''' Any name other than the five known ones leaves the title unchanged and hides every section
    ''' panel. The matching label is highlighted in RoyalBlue, and all the others are reset to the
    ''' normal text colour.
    ''' </summary>
    Public Sub SeleccionarTabulador(Tabulador As String)

        If Tabulador = "Geral" Then LBTitulo.Text = LBGeral.Text
        If Tabulador = "Trabalhos" Then LBTitulo.Text = LBTrabalhos.Text
        If Tabulador = "PedMan" Then LBTitulo.Text = LBPedMan.Text
        If Tabulador = "ReqMat" Then LBTitulo.Text = LBReqMat.Text
        If Tabulador = "ReqCmp" Then LBTitulo.Text = LBReqCmp.Text

        TBLGeral.Visible = Tabulador = "Geral"
        LBGeral.ForeColor = If(Tabulador = "Geral", Color.RoyalBlue, SystemColors.ControlText)

        TBLTrabalhos.Visible = Tabulador = "Trabalhos"
        LBTrabalhos.ForeColor = If(Tabulador = "Trabalhos", Color.RoyalBlue, SystemColors.ControlText)

        TBLPedidosMan.Visible = Tabulador = "PedMan"
        LBPedMan.ForeColor = If(Tabulador = "PedMan", Color.RoyalBlue, SystemColors.ControlText)

        TBLReqMat.Visible = Tabulador = "ReqMat"
        LBReqMat.ForeColor = If(Tabulador = "ReqMat", Color.RoyalBlue, SystemColors.ControlText)

        TBLReqCmp.Visible = Tabulador = "ReqCmp"
        LBReqCmp.ForeColor = If(Tabulador = "ReqCmp", Color.RoyalBlue, SystemColors.ControlText)

        ' The shared scroll panel is reset to the top, so a newly shown section does not open at
        ' the scroll position left by the previous one.
        Panel1.VerticalScroll.Value = 0
        Panel1.AutoScrollPosition = New Point(0, 0)

    End Sub

End Class
