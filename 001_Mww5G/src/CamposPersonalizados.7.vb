' Shows one of nine sections on a settings form, selected by a key string, and builds a summary of
' the order of work-order states from localized strings and two checkboxes. SeleccionarTabulador
' sets the title, makes only the matching table visible, highlights its label and scrolls back to
' the top. VerificarOTEstados rebuilds the summary label from scratch each time it is called.
Partial Public Class CamposPersonalizados
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' An unrecognised key leaves the title as it was but still hides every table and resets every
    ''' label to the normal text colour.
    ''' </summary>
    Public Sub SeleccionarTabulador(ByVal Tabulador As String)

        ' The first five keys prefix the title with LBMWW's text and the last four with LBMWWWEB's
        ' text.
        If Tabulador = "MWWParque" Then
            Me.LBTitulo.Text = Me.LBMWW.Text & " - " & Me.LBMWWParque.Text
        ElseIf Tabulador = "MWWTrabalhos" Then
            Me.LBTitulo.Text = Me.LBMWW.Text & " - " & Me.LBMWWTrabalhos.Text
        ElseIf Tabulador = "MWWPedMan" Then
            Me.LBTitulo.Text = Me.LBMWW.Text & " - " & Me.LBMWWPedMan.Text
        ElseIf Tabulador = "MWWEncomendas" Then
            Me.LBTitulo.Text = Me.LBMWW.Text & " - " & Me.LBMWWEncomendas.Text
        ElseIf Tabulador = "MWWReqCmp" Then
            Me.LBTitulo.Text = Me.LBMWW.Text & " - " & Me.LBMWWReqCmp.Text
        ElseIf Tabulador = "MWWWEBTrabalhos" Then
            Me.LBTitulo.Text = Me.LBMWWWEB.Text & " - " & Me.LBMWWWEBTrabalhos.Text
        ElseIf Tabulador = "MWWWEBRegHH" Then
            Me.LBTitulo.Text = Me.LBMWWWEB.Text & " - " & Me.LBMWWWEBRegHH.Text
        ElseIf Tabulador = "MWWWEBPedMan" Then
            Me.LBTitulo.Text = Me.LBMWWWEB.Text & " - " & Me.LBMWWWEBPedMan.Text
        ElseIf Tabulador = "MWWWEBMateriais" Then
            Me.LBTitulo.Text = Me.LBMWWWEB.Text & " - " & Me.LBMWWWEBMateriais.Text
        End If

        ' Each visibility and colour pair is decided on its own, so at most one table is shown and
        ' at most one label is blue.
        Me.TBLParque.Visible = (Tabulador = "MWWParque")
        Me.LBMWWParque.ForeColor = If(Tabulador = "MWWParque", Color.RoyalBlue, SystemColors.ControlText)

        Me.TBLTrabalhos.Visible = (Tabulador = "MWWTrabalhos")
        Me.LBMWWTrabalhos.ForeColor = If(Tabulador = "MWWTrabalhos", Color.RoyalBlue, SystemColors.ControlText)

        Me.TBLPedidosMan.Visible = (Tabulador = "MWWPedMan")
        Me.LBMWWPedMan.ForeColor = If(Tabulador = "MWWPedMan", Color.RoyalBlue, SystemColors.ControlText)

        Me.TBLEncomendas.Visible = (Tabulador = "MWWEncomendas")
        Me.LBMWWEncomendas.ForeColor = If(Tabulador = "MWWEncomendas", Color.RoyalBlue, SystemColors.ControlText)

        Me.TBLReqCmp.Visible = (Tabulador = "MWWReqCmp")
        Me.LBMWWReqCmp.ForeColor = If(Tabulador = "MWWReqCmp", Color.RoyalBlue, SystemColors.ControlText)

        Me.TBLMWWWEBTrabalhos.Visible = (Tabulador = "MWWWEBTrabalhos")
        Me.LBMWWWEBTrabalhos.ForeColor = If(Tabulador = "MWWWEBTrabalhos", Color.RoyalBlue, SystemColors.ControlText)

        Me.TBLMWWWEBRegHH.Visible = (Tabulador = "MWWWEBRegHH")
        Me.LBMWWWEBRegHH.ForeColor = If(Tabulador = "MWWWEBRegHH", Color.RoyalBlue, SystemColors.ControlText)

        Me.TBLMWWWEBPedMan.Visible = (Tabulador = "MWWWEBPedMan")
        Me.LBMWWWEBPedMan.ForeColor = If(Tabulador = "MWWWEBPedMan", Color.RoyalBlue, SystemColors.ControlText)

        Me.TBLMWWWEBMateriais.Visible = (Tabulador = "MWWWEBMateriais")
        Me.LBMWWWEBMateriais.ForeColor = If(Tabulador = "MWWWEBMateriais", Color.RoyalBlue, SystemColors.ControlText)

        ' Scrolling is reset so that the newly shown table starts at the top rather than keeping
        ' the previous table's offset.
        Me.Panel1.VerticalScroll.Value = 0
        Me.Panel1.AutoScrollPosition = New Drawing.Point(0, 0)

    End Sub

    Public Sub VerificarOTEstados()

        ' Assigning first rather than appending stops repeated calls from piling up text. With
        ' both boxes checked the result is F0418 - F4019 - F4020 - F0419 (as loaded strings). With
        ' neither checked it is F0418 - F0419.
        Me.LBMWWWEBOTEstadosResultado.Text = Me.Funcoes.LoadString("F0418")
        Me.LBMWWWEBOTEstadosResultado.Text += If(Me.CBMWWWEBEstadoExecutar.Checked, " - " & Me.Funcoes.LoadString("F4019"), "")
        Me.LBMWWWEBOTEstadosResultado.Text += If(Me.CBMWWWEBEstadoAprovar.Checked, " - " & Me.Funcoes.LoadString("F4020"), "")
        Me.LBMWWWEBOTEstadosResultado.Text += " - " & Me.Funcoes.LoadString("F0419")

    End Sub

End Class
