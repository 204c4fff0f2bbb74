' Drives the warehouse movements form. Me.Tag selects the list shown: returns, entries,
' inventories, supply issues, item issues or transfers. Toolbar and context menu clicks are routed
' by Tag, and for entries and returns also by the sub-mode in ModuloEntradas or ModuloDevolucoes.
' Editing actions run only after a licence check, then an access-code check, then a check that a
' row of LVMovimentos is selected. The Entradas and EntradasArtigos labels are owner-drawn tabs
' that switch the sub-mode, with hover flags shared between their mouse and paint handlers.
Imports ObsaRen

Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

#Region "Variáveis Locais"

#End Region


#Region "Variaveis Publicas"
#End Region


#Region "Menu Contextual"

    ''' <summary>
    ''' Reopens the context menu at the cursor's screen position. The Static flag keeps its value
    ''' between calls, so the nested Opening raised by Show sees True and returns at once instead of
    ''' recursing.
    ''' </summary>
    Private Sub CMListagem_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        ' Must be set before Show, because Show raises Opening synchronously and the inner call
        ' checks this flag.
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        ' Cleared afterwards so the next right-click can reposition the menu again.
        NoRato = False
    End Sub

#End Region

#Region "Botao"

    ''' <summary>
    ''' Handles both the button and its menu item. Only the entries and the two issue lists have a
    ''' return action; for Devolucoes, Inventarios or TransferenciasArmazem the click does nothing.
    ''' The If blocks are separate, but Tag equals one string at a time, so at most one block runs.
    ''' </summary>
    Private Sub Devolver_Click(sender As Object, e As EventArgs) Handles Devolver.Click, DevolverMenuItem.Click

        ' Gates run in a fixed order: licence, then access code MAT016, then selection. The "no
        ' entry selected" message appears only when the first two pass and nothing is selected; if
        ' either earlier check returns False, nothing further happens here.
        If Me.Tag = "EntradasArmazem" Then

            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then

                If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) = True Then

                    If LVMovimentos.SelectedItems.Count <> 0 Then

                        DevaloverEntradaArtigo()

                    Else

                        MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Entrada Selecionada,Atenção

                    End If

                End If

            End If


        End If

        ' Supply issues and item issues share access code MAT017 and the same "no issue selected"
        ' message F1987, but call different return routines.
        If Me.Tag = "SaidasArmazemAbastecimento" Then

            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then

                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) = True Then

                    If LVMovimentos.SelectedItems.Count <> 0 Then

                        DevolverSaidaAbastecimento()

                    Else

                        MsgBox(Funções.LoadString("F1987"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Saida Selecionada,Atenção

                    End If

                End If

            End If

        End If

        If Me.Tag = "SaidasArmazemArtigo" Then

            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then

                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) = True Then

                    If LVMovimentos.SelectedItems.Count <> 0 Then

                        DevolverSaidaArtigo()

                    Else

                        MsgBox(Funções.LoadString("F1987"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Saida Selecionada,Atenção

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' The search runs only while the ProcurarPor text colour is exactly Color.Black. Any other
    ''' colour makes the click do nothing.
    ''' </summary>
    Private Sub Executar_Click(sender As Object, e As EventArgs) Handles Executar.Click

        If ProcurarPor.ForeColor = Color.Black Then

            ' If ModuloDevolucoes matches neither "Fornecedores" nor "Armazem", no search runs.
            ' The same applies to ModuloEntradas below.
            If Me.Tag = "Devolucoes" Then

                If ModuloDevolucoes = "Fornecedores" Then

                    ProcurarDevolucoesFornecedores()

                ElseIf ModuloDevolucoes = "Armazem" Then

                    ProcurarDevolucoesArmazem()

                End If

            End If

            If Me.Tag = "EntradasArmazem" Then

                If ModuloEntradas = "Entradas" Then

                    ProcurarEntradas()

                ElseIf ModuloEntradas = "EntradasArtigos" Then

                    ProcurarEntradasArtigos()

                End If

            End If

            ' Inventories, both issue lists and transfers have a single search each, with no
            ' sub-mode.
            If Me.Tag = "Inventarios" Then

                ProcurarInventarios()

            End If

            If Me.Tag = "SaidasArmazemAbastecimento" Then

                ProcurarSaidasAbastecimento()

            End If

            If Me.Tag = "SaidasArmazemArtigo" Then

                ProcurarSaidasArtigo()

            End If

            If Me.Tag = "TransferenciasArmazem" Then

                ProcurarTransferencias()

            End If

        End If


    End Sub

    ''' <summary>
    ''' Consolidation exists only for entries, inventories and transfers; issue lists and returns
    ''' ignore the click. Both entry sub-modes use access code MAT005 but show different "nothing
    ''' selected" strings: F1974 for entries and F3863 for entry items.
    ''' </summary>
    Private Sub Consolidar_Click(sender As Object, e As EventArgs) Handles Consolidar.Click, ConsolidarMenuItem.Click

        If Me.Tag = "EntradasArmazem" Then

            If ModuloEntradas = "Entradas" Then

                If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then

                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) = True Then

                        If LVMovimentos.SelectedItems.Count <> 0 Then

                            ConsolidarEntrada()

                        Else

                            MsgBox(Funções.LoadString("F1974"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Entrada Selecionada,Atenção

                        End If

                    End If

                End If

            ElseIf ModuloEntradas = "EntradasArtigos" Then

                If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then

                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) = True Then

                        If LVMovimentos.SelectedItems.Count <> 0 Then

                            ConsolidarEntradaArtigo()

                        Else

                            MsgBox(Funções.LoadString("F3863"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Entrada Selecionada,Atenção

                        End If

                    End If

                End If

            End If

        End If

        ' Inventories are gated by MAT008 and transfers by MAT007, in the same licence, access,
        ' selection order as entries.
        If Me.Tag = "Inventarios" Then

            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then

                If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) = True Then

                    If LVMovimentos.SelectedItems.Count <> 0 Then

                        ConsolidarInventario()

                    Else

                        MsgBox(Funções.LoadString("F2041"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Inventario Selecionado,Atenção

                    End If

                End If

            End If

        End If

        If Me.Tag = "TransferenciasArmazem" Then

            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then

                If Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) = True Then

                    If LVMovimentos.SelectedItems.Count <> 0 Then

                        ConsolidarTransferencia()

                    Else

                        MsgBox(Funções.LoadString("F2084"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Transferencia Selecionada,Atenção

                    End If

                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Delete follows the same Tag and sub-mode routing, access codes and messages as
    ''' Consolidar_Click, calling the matching Excluir routine instead.
    ''' </summary>
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click

        If Me.Tag = "EntradasArmazem" Then

            If ModuloEntradas = "Entradas" Then

                If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then

                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) = True Then

                        If LVMovimentos.SelectedItems.Count <> 0 Then

                            ExcluirEntrada()

                        Else

                            MsgBox(Funções.LoadString("F1974"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Entrada Selecionada,Atenção

                        End If

                    End If

                End If

            ElseIf ModuloEntradas = "EntradasArtigos" Then

                If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then

                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) = True Then

                        If LVMovimentos.SelectedItems.Count <> 0 Then

                            ExcluirEntradaArtigo()

                        Else

                            MsgBox(Funções.LoadString("F3863"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Entrada Selecionada,Atenção

                        End If

                    End If

                End If

            End If

        End If

        If Me.Tag = "Inventarios" Then

            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then

                If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) = True Then

                    If LVMovimentos.SelectedItems.Count <> 0 Then

                        ExcluirInventario()

                    Else

                        MsgBox(Funções.LoadString("F2041"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Inventario Selecionado,Atenção

                    End If

                End If

            End If

        End If

        If Me.Tag = "TransferenciasArmazem" Then

            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then

                If Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) = True Then

                    If LVMovimentos.SelectedItems.Count <> 0 Then

                        ExcluirTransferencia()

                    Else

                        MsgBox(Funções.LoadString("F2084"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Transferencia Selecionada,Atenção

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Opening a record skips the licence and access checks and only requires a selected row. It
    ''' covers every Tag except Devolucoes.
    ''' </summary>
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

        If Me.Tag = "EntradasArmazem" Then

            If ModuloEntradas = "Entradas" Then

                If LVMovimentos.SelectedItems.Count <> 0 Then

                    AbrirEntrada()

                Else

                    MsgBox(Funções.LoadString("F1974"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Entrada Selecionada,Atenção

                End If

            ElseIf ModuloEntradas = "EntradasArtigos" Then

                If LVMovimentos.SelectedItems.Count <> 0 Then

                    AbrirEntradaArtigo()

                Else

                    MsgBox(Funções.LoadString("F3863"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Entrada Selecionada,Atenção

                End If

            End If

        End If

        If Me.Tag = "Inventarios" Then

            If LVMovimentos.SelectedItems.Count <> 0 Then

                AbrirInventario()

            Else

                MsgBox(Funções.LoadString("F2041"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Inventario Selecionado,Atenção

            End If

        End If

        If Me.Tag = "SaidasArmazemAbastecimento" Then

            If LVMovimentos.SelectedItems.Count <> 0 Then

                AbrirSaidaAbastecimento()

            Else

                MsgBox(Funções.LoadString("F1987"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Saida Selecionada,Atenção

            End If

        End If

        If Me.Tag = "SaidasArmazemArtigo" Then

            If LVMovimentos.SelectedItems.Count <> 0 Then

                AbrirSaidaArtigo()

            Else

                MsgBox(Funções.LoadString("F1987"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Saida Selecionada,Atenção

            End If

        End If

        If Me.Tag = "TransferenciasArmazem" Then

            If LVMovimentos.SelectedItems.Count <> 0 Then

                AbrirTransferencia()
                Exit Sub

            Else

                MsgBox(Funções.LoadString("F2084"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não Existe Transferencia Selecionada,Atenção

            End If

        End If

    End Sub

    ''' <summary>
    ''' Set actions need no licence, access or selection check and cover all six Tags. As elsewhere,
    ''' an unknown sub-mode does nothing.
    ''' </summary>
    Private Sub Conjunto_Click(sender As Object, e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click

        If Me.Tag = "Devolucoes" Then

            If ModuloDevolucoes = "Fornecedores" Then

                ConjuntoDevolucoesFornecedores()

            ElseIf ModuloDevolucoes = "Armazem" Then
                ConjuntoDevolucoesArmazem()


            End If

        End If

        If Me.Tag = "EntradasArmazem" Then

            If ModuloEntradas = "Entradas" Then

                ConjuntoEntradas()

            ElseIf ModuloEntradas = "EntradasArtigos" Then

                ConjuntoEntradasArtigos()

            End If


        End If

        If Me.Tag = "Inventarios" Then

            ConjuntoInventario()


        End If

        If Me.Tag = "SaidasArmazemAbastecimento" Then

            ConjuntoSaidasAbastecimento()

        End If

        If Me.Tag = "SaidasArmazemArtigo" Then

            ConjuntoSaidasArtigo()

        End If

        If Me.Tag = "TransferenciasArmazem" Then

            ConjuntoTransferencias()

        End If


    End Sub


#End Region

#Region "Labels"

    ''' <summary>
    ''' Clears the hover flag and invalidates the label, so the next Paint draws the plain
    ''' background. It also restores the cursor changed in MouseEnter.
    ''' </summary>
    Private Sub Entradas_MouseLeave(sender As Object, e As EventArgs) Handles Entradas.MouseLeave

        PosRatoEntradas = False
        Entradas.Invalidate()
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Draws the Entradas label as a tab. While hovered, it fills a silver rectangle inset by 1
    ''' pixel and shrunk by 4. For a 100x30 label, that rectangle starts at (1,1) and is 96x26.
    ''' Otherwise it fills the whole label with the control colour.
    ''' </summary>
    Private Sub Entradas_Paint(sender As Object, e As PaintEventArgs) Handles Entradas.Paint

        Dim RetânguloSombreado As Rectangle
        Dim AlinhamentoEntradas As StringFormat
        AlinhamentoEntradas = New StringFormat
        AlinhamentoEntradas.Alignment = StringAlignment.Center
        AlinhamentoEntradas.LineAlignment = StringAlignment.Center

        If PosRatoEntradas = True Then

            RetânguloSombreado = New Rectangle(1, 1, sender.width - 4, sender.height - 4)
            e.Graphics.FillRectangle(Brushes.Silver, RetânguloSombreado)
            e.Graphics.DrawRectangle(Pens.Silver, RetânguloSombreado)

        Else

            RetânguloSombreado = New Rectangle(0, 0, sender.width, sender.height)
            e.Graphics.FillRectangle(SystemBrushes.Control, RetânguloSombreado)

        End If

        ' The rectangle is reset to the full size so the border lines use outer coordinates,
        ' whatever branch ran above.
        RetânguloSombreado = New Rectangle(0, 0, sender.width, sender.height)

        ' Gray lines on the left, right and bottom edges; no top line is drawn. The right and
        ' bottom lines sit at Width-1 and Height-1. For a 100x30 label, the right line is at x=99
        ' and the bottom line at y=29, the last visible pixels.
        e.Graphics.DrawLine(Pens.Gray, New Point(RetânguloSombreado.X, 0), New Point(RetânguloSombreado.X, RetânguloSombreado.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(RetânguloSombreado.X + RetânguloSombreado.Width - 1, 0), New Point(RetânguloSombreado.X + RetânguloSombreado.Width - 1, RetânguloSombreado.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(RetânguloSombreado.X, RetânguloSombreado.Height - 1), New Point(RetânguloSombreado.X + RetânguloSombreado.Width - 1, RetânguloSombreado.Height - 1))

        ' Under Devolucoes this label stands for the "Fornecedores" sub-mode; under
        ' EntradasArmazem it stands for "Entradas". The active tab's text is black, the inactive
        ' one's DimGray. For any other Tag no text is drawn.
        If Me.Tag = "Devolucoes" Then

            If ModuloDevolucoes = "Fornecedores" Then

                e.Graphics.DrawString(Entradas.Text, Entradas.Font, Brushes.Black, Entradas.ClientRectangle, AlinhamentoEntradas)


            Else

                e.Graphics.DrawString(Entradas.Text, Entradas.Font, Brushes.DimGray, Entradas.ClientRectangle, AlinhamentoEntradas)

            End If

        ElseIf Me.Tag = "EntradasArmazem" Then

            If ModuloEntradas = "Entradas" Then

                e.Graphics.DrawString(Entradas.Text, Entradas.Font, Brushes.Black, Entradas.ClientRectangle, AlinhamentoEntradas)


            Else

                e.Graphics.DrawString(Entradas.Text, Entradas.Font, Brushes.DimGray, Entradas.ClientRectangle, AlinhamentoEntradas)

            End If

        End If


    End Sub

    ''' <summary>
    ''' Mirror of Entradas_MouseLeave for the second tab, using the PosReatoEntradasArtigos flag.
    ''' </summary>
    Private Sub EntradasArtigos_MouseLeave(sender As Object, e As EventArgs) Handles EntradasArtigos.MouseLeave

        PosReatoEntradasArtigos = False
        EntradasArtigos.Invalidate()
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Left click switches to the second sub-mode: "Armazem" for returns, "EntradasArtigos" for
    ''' entries. Nothing happens when that mode is already active, so the list is not reloaded.
    ''' </summary>
    Private Sub EntradasArtigos_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EntradasArtigos.MouseDown

        If e.Button = MouseButtons.Left Then

            If Me.Tag = "Devolucoes" Then

                If ModuloDevolucoes <> "Armazem" Then

                    ' The hover flag is cleared because this tab becomes active, and MouseEnter
                    ' never sets the flag for the active tab.
                    PosReatoEntradasArtigos = False
                    ModuloDevolucoes = "Armazem"
                    ' Both labels are invalidated because both change text colour when the active
                    ' tab changes.
                    Entradas.Invalidate()
                    EntradasArtigos.Invalidate()
                    CarregarListViewDevolucoes()
                    ' The chosen view is stored as 1 in Propriedades; Entradas_MouseDown stores 0
                    ' for the other tab.
                    Propriedades.ModoVerDevolucoes = 1

                End If

            ElseIf Me.Tag = "EntradasArmazem" Then

                If ModuloEntradas <> "EntradasArtigos" Then

                    PosReatoEntradasArtigos = False
                    ModuloEntradas = "EntradasArtigos"
                    Entradas.Invalidate()
                    EntradasArtigos.Invalidate()
                    CarregarListViewEntradas()
                    Propriedades.ModoVerEntradas = 1

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same drawing as Entradas_Paint, but only the right and bottom borders are drawn, with no
    ''' left line. The text is black when ModuloDevolucoes is "Armazem" or ModuloEntradas is
    ''' "EntradasArtigos".
    ''' </summary>
    Private Sub EntradasArtigos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles EntradasArtigos.Paint

        Dim RetânguloSombreado As Rectangle
        Dim AlinhamentoEntradasArtigos As StringFormat
        AlinhamentoEntradasArtigos = New StringFormat
        AlinhamentoEntradasArtigos.Alignment = StringAlignment.Center
        AlinhamentoEntradasArtigos.LineAlignment = StringAlignment.Center

        If PosReatoEntradasArtigos = True Then

            RetânguloSombreado = New Rectangle(1, 1, sender.width - 4, sender.height - 4)
            e.Graphics.FillRectangle(Brushes.Silver, RetânguloSombreado)
            e.Graphics.DrawRectangle(Pens.Silver, RetânguloSombreado)

        Else

            RetânguloSombreado = New Rectangle(0, 0, sender.width, sender.height)
            e.Graphics.FillRectangle(SystemBrushes.Control, RetânguloSombreado)

        End If

        RetânguloSombreado = New Rectangle(0, 0, sender.width, sender.height)

        e.Graphics.DrawLine(Pens.Gray, New Point(RetânguloSombreado.X + RetânguloSombreado.Width - 1, 0), New Point(RetânguloSombreado.X + RetânguloSombreado.Width - 1, RetânguloSombreado.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(RetânguloSombreado.X, RetânguloSombreado.Height - 1), New Point(RetânguloSombreado.X + RetânguloSombreado.Width - 1, RetânguloSombreado.Height - 1))

        If Me.Tag = "Devolucoes" Then

            If ModuloDevolucoes = "Armazem" Then

                e.Graphics.DrawString(EntradasArtigos.Text, EntradasArtigos.Font, Brushes.Black, EntradasArtigos.ClientRectangle, AlinhamentoEntradasArtigos)


            Else

                e.Graphics.DrawString(EntradasArtigos.Text, EntradasArtigos.Font, Brushes.DimGray, EntradasArtigos.ClientRectangle, AlinhamentoEntradasArtigos)

            End If

        ElseIf Me.Tag = "EntradasArmazem" Then

            If ModuloEntradas = "EntradasArtigos" Then

                e.Graphics.DrawString(EntradasArtigos.Text, EntradasArtigos.Font, Brushes.Black, EntradasArtigos.ClientRectangle, AlinhamentoEntradasArtigos)


            Else

                e.Graphics.DrawString(EntradasArtigos.Text, EntradasArtigos.Font, Brushes.DimGray, EntradasArtigos.ClientRectangle, AlinhamentoEntradasArtigos)

            End If

        End If


    End Sub

    ''' <summary>
    ''' Shared by LBArmazem and Armazem. The rectangle is one pixel smaller than the control because
    ''' DrawRectangle covers Width+1 by Height+1 pixels. For a 50x20 control, the outline runs from
    ''' (0,0) to (49,19) and stays visible.
    ''' </summary>
    Private Sub Armazem_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LBArmazem.Paint, Armazem.Paint

        Dim RetânguloSombreado As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, RetânguloSombreado)



    End Sub


    ''' <summary>
    ''' Hover feedback (flag, repaint and hand cursor) is given only when this label's sub-mode is
    ''' not already active, so the active tab never looks clickable. MouseLeave clears the flag
    ''' unconditionally.
    ''' </summary>
    Private Sub Entradas_MouseEnter(sender As Object, e As EventArgs) Handles Entradas.MouseEnter

        If Me.Tag = "Devolucoes" Then

            If ModuloDevolucoes <> "Fornecedores" Then

                PosRatoEntradas = True
                Entradas.Invalidate()
                Cursor = Cursors.Hand

            End If

        ElseIf Me.Tag = "EntradasArmazem" Then

            If ModuloEntradas <> "Entradas" Then

                PosRatoEntradas = True
                Entradas.Invalidate()
                Cursor = Cursors.Hand

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same rule for the second tab: no hover feedback while "Armazem" or "EntradasArtigos" is
    ''' already the active sub-mode.
    ''' </summary>
    Private Sub EntradasArtigos_MouseEnter(sender As Object, e As EventArgs) Handles EntradasArtigos.MouseEnter

        If Me.Tag = "Devolucoes" Then

            If ModuloDevolucoes <> "Armazem" Then

                PosReatoEntradasArtigos = True
                EntradasArtigos.Invalidate()
                Cursor = Cursors.Hand

            End If


        ElseIf Me.Tag = "EntradasArmazem" Then

            If ModuloEntradas <> "EntradasArtigos" Then

                PosReatoEntradasArtigos = True
                EntradasArtigos.Invalidate()
                Cursor = Cursors.Hand

            End If

        End If


    End Sub

    ''' <summary>
    ''' Left click switches back to the first sub-mode, "Fornecedores" or "Entradas", reloads the
    ''' matching list and stores 0 in Propriedades. Clicking the already active tab does nothing.
    ''' </summary>
    Private Sub Entradas_MouseDown(sender As Object, e As MouseEventArgs) Handles Entradas.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then

            If Me.Tag = "Devolucoes" Then

                If ModuloDevolucoes <> "Fornecedores" Then

                    ' Cleared before the repaint so the now-active tab is drawn without the silver
                    ' hover fill.
                    PosRatoEntradas = False
                    ModuloDevolucoes = "Fornecedores"
                    EntradasArtigos.Invalidate()
                    Entradas.Invalidate()
                    CarregarListViewDevolucoes()
                    Propriedades.ModoVerDevolucoes = 0

                End If

            ElseIf Me.Tag = "EntradasArmazem" Then

                If ModuloEntradas <> "Entradas" Then

                    PosRatoEntradas = False
                    ModuloEntradas = "Entradas"
                    EntradasArtigos.Invalidate()
                    Entradas.Invalidate()
                    CarregarListViewEntradas()
                    Propriedades.ModoVerEntradas = 0

                End If

            End If


        End If


    End Sub

#End Region

End Class
