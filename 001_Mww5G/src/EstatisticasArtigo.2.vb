' Shows statistics for one article on a form with six clickable panels (Estatisticas, Entradas,
' Saidas, Inventarios, Pedidos, Encomendas) that act as tabs. The Modulo field holds the name of
' the active panel and drives which list CarregarListView loads. Load translates every caption
' through Funcoes.LoadString, lays the panels out side by side, computes the dot positions for
' article codes, loads the first list and, depending on the form's Tag, opens an article straight
' away. The CodArtigo box keeps its text from GotFocus in Texto, appends dots while the user
' types, and on LostFocus loads the article through CarregarArtigo and then VerificarArtigo. The
' Encomendas mouse handlers share the PosRatoEncomendas hover flag and Modulo with its Paint
' handler, which redraws the panel from those two values.
Imports ObsaRen

Partial Public Class EstatisticasArtigo
    Inherits System.Windows.Forms.Form

    'Criar objectos da class Materiais(Tabela de Parâmetros) e Classe Funções
    Private CSEstatisticas As New ListViewSorter

    '===============================================================================
    Dim DscParam As New DscParametros
    ''' <summary>
    ''' Funcoes and Propriedades are both built with the product taken from Principal.Produto, so
    ''' captions and settings come from the same product context.
    ''' </summary>
    Dim Funcoes As New Functions With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Default only; Load replaces it with Propriedades.Idioma before any caption is loaded.
    ''' </summary>
    Dim Idioma As Integer = 2
    Dim Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' NClasse, NFamilia and NSubFamilia are caret positions in CodArtigo where KeyUp appends a
    ''' dot. They are set in Load only when automatic dots are on, and otherwise stay 0.
    ''' </summary>
    Dim NClasse As Integer = 0
    Dim NFamilia As Integer = 0
    Dim NSubFamilia As Integer = 0
    Dim MateriaisParam As New MateriaisParam
    Dim Reg As Integer = 0
    Dim TotalReg As Integer = 0
    ''' <summary>
    ''' Text of CodArtigo when it gained focus. LostFocus restores it when the box is left empty and
    ''' skips reloading when the text is unchanged.
    ''' </summary>
    Dim Texto As String = String.Empty
    ''' <summary>
    ''' Name of the active panel. MouseDown, MouseEnter and Paint compare it as a string, so the
    ''' values must match the spellings used in those handlers exactly.
    ''' </summary>
    Dim Modulo As String = String.Empty
    ''' <summary>
    ''' Each PosRato flag is True while the mouse is over that panel and the panel is not active.
    ''' The panel's Paint handler reads the flag to draw the silver hover fill.
    ''' </summary>
    Dim PosRatoEncomendas As Boolean = False
    Dim PosRatoEntradas As Boolean = False
    Dim PosRatoEstatiticas As Boolean = False
    Dim PosRatoInventarios As Boolean = False
    Dim PosRatoPedidos As Boolean = False
    Dim PosRatoSaidas As Boolean = False
    '===============================================================================

    Public Sub New()
        InitializeComponent()

        ' Images are registered under the string keys "0" to "5". Code that picks an image by key
        ' depends on these exact key strings.
        With ImageList
            .Images.Add("0", My.Resources.RegArtigo)
            .Images.Add("1", My.Resources.RegArtigoBloq)
            .Images.Add("2", My.Resources.OTCinzento)
            .Images.Add("3", My.Resources.OTEmCurso)
            .Images.Add("4", My.Resources.OTAmarela)
            .Images.Add("5", My.Resources.OTVerde)
        End With
    End Sub

    '***************************************************************************************************
    '* Evento KeyDown do Formulario - tecla Esc                                                        *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @return (Escape) = Fecha o Formulario                                                           *
    '* @since  14-02-2018                                                                              *
    '***************************************************************************************************
    Private Sub EstatisticasArtigo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Setting DialogResult on a form shown with ShowDialog closes it, so Escape dismisses the
        ' window with an OK result.
        If e.KeyCode = Keys.Escape Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    '***************************************************************************************************
    '* Evento Load - Preenche os Componentes no Idioma respectivo                                      *
    '*                                                                                                 *
    '* @param  sender                                                                                  *
    '* @param  e                                                                                       *
    '* @return Preenchimento dos Componentes                                                           *
    '* @since  08-04-2018                                                                              *
    '***************************************************************************************************
    Private Sub EstatisticasArtigo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Language and material parameters are read before the With block, because the dot
        ' positions computed below use MateriaisParam.
        Idioma = Propriedades.Idioma
        MateriaisParam = Propriedades.MateriaisParam

        With Funcoes
            '------------------------------------- Formulário -------------------------------------------
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Estatisticas)
            '------------------------------------- Botões -----------------------------------------------
            Me.Text = .LoadString("F3665")
            ' Each LoadString code returns the caption for the current language. A wrong code
            ' changes only the text shown, not the behaviour.
            Abrir.Text = .LoadString("F0086")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            LimparFiltro.Text = .LoadString("F0002")
            Artigo.Text = .LoadString("F0045")
            '------------------------------------- Menu Principal ---------------------------------------
            Estatisticas.Size = New System.Drawing.Size(.StringWidth(.LoadString("F3664")) + 20, Estatisticas.Height)
            Estatisticas.Text = .LoadString("F3664")
            ' Each panel's X is 12 plus the widths of all panels before it, so the panels sit end
            ' to end. With Estatisticas 90 wide and Entradas 70 wide, Entradas lands at 102 and
            ' Saidas at 172. Each line uses widths set just above, so this order must be kept.
            Entradas.Location = New System.Drawing.Point(12 + Estatisticas.Width, Entradas.Location.Y)
            Entradas.Size = New System.Drawing.Size(.StringWidth(.LoadString("F1971")) + 20, Entradas.Height)
            Entradas.Text = .LoadString("F1971")
            Saidas.Location = New System.Drawing.Point(12 + Estatisticas.Width + Entradas.Width, Saidas.Location.Y)
            Saidas.Size = New System.Drawing.Size(.StringWidth(.LoadString("F1985")) + 20, Saidas.Height)
            Saidas.Text = .LoadString("F1985")
            Inventarios.Location = New System.Drawing.Point(12 + Estatisticas.Width + Entradas.Width + Saidas.Width, Inventarios.Location.Y)
            Inventarios.Size = New System.Drawing.Size(.StringWidth(.LoadString("F2040")) + 20, Inventarios.Height)
            Inventarios.Text = .LoadString("F2040")
            Pedidos.Location = New System.Drawing.Point(12 + Estatisticas.Width + Entradas.Width + Saidas.Width + Inventarios.Width, Pedidos.Location.Y)
            Pedidos.Size = New System.Drawing.Size(.StringWidth(.LoadString("F2164")) + 20, Pedidos.Height)
            Pedidos.Text = .LoadString("F2164")
            Encomendas.Location = New System.Drawing.Point(12 + Estatisticas.Width + Entradas.Width + Saidas.Width + Inventarios.Width + Pedidos.Width, Encomendas.Location.Y)
            Encomendas.Size = New System.Drawing.Size(.StringWidth(.LoadString("F2658")) + 20, Encomendas.Height)
            Encomendas.Text = .LoadString("F2658")
            '------------------------------------- GrupBox ----------------------------------------------
            GBConsumos.Text = .LoadString("F1207")
            ' Every value label gets a colon appended to its translated caption.
            LBConsumoAnoAmterior.Text = .LoadString("F3671") & ":"
            LBConsumoAnoCorrente.Text = .LoadString("F4126") & ":"
            LBConsumoMediaMensal.Text = .LoadString("F4127") & ":"
            GBValor.Text = .LoadString("F0103")
            LBCstMedio.Text = .LoadString("F1959") & ":"
            LBValStock.Text = .LoadString("F3857") & ":"
            GBGestao.Text = .LoadString("F0983")
            LBQEE.Text = .LoadString("F4124") & ":"
            LBPontoEncomenda.Text = .LoadString("F4125") & ":"
            GBSaldos.Text = .LoadString("F3597")
            LBExistencia.Text = .LoadString("F1951") & ":"
            LBQuantPedidaCompra.Text = .LoadString("F5284") & ":"
            LBQuantEncomendada.Text = .LoadString("F4053") & ":"
            LBQuantPedidaArmazem.Text = .LoadString("F5285") & ":"
            LBSituacao.Text = .LoadString("F3001") & ":"
            LBStkMaximo.Text = .LoadString("F1955") & ":"
            LBStkMinimo.Text = .LoadString("F1956") & ":"
            LBStkSeguranca.Text = .LoadString("F1957") & ":"
            '------------------------------------- MenuSuspenso --------------------------------------------
            CMListagemAbrir.Text = .LoadString("F0086")
        End With

        ' Without automatic dots the three positions stay 0; KeyUp checks the same property and
        ' then never adds dots.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            ' The +1 counts the dot already inserted after the previous segment. With segment
            ' lengths 2, 2 and 3 this gives NClasse=2, NFamilia=5 and NSubFamilia=9, matching the
            ' code "12.34.567.".
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' The list reference is assigned before the first CarregarListView call below.
        LV1 = LVEstatisticas

        ' Starting on "Estatisticas" makes the first load fill that list. The mouse handlers then
        ' treat that panel as already selected.
        Modulo = "Estatisticas"
        CarregarListView()

        'Abrir os dados do Artigo selecionado no Form Principal 
        If Me.Tag = "Principal" Then
            ' When opened from the main form, the article chosen there is loaded at once and
            ' clearing the filter is disabled.
            LimparFiltro.Enabled = False
            AbrirArtigo()
        End If

        If Me.Tag = "SelArtigosArmazem" Then
            ' Opened from the warehouse article selection, the article is fixed. The selection
            ' button and the code box are disabled as well, before AbrirArtigoSeleccionar runs.
            LimparFiltro.Enabled = False
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            AbrirArtigoSeleccionar()
        End If
    End Sub

    '***************************************************************************************************
    '* Evento Resizer do Formulario - Redimencina o Formulario                                         *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @return Redimencionamento do Formulario                                                         *
    '* @since  14-02-2018                                                                              *
    '***************************************************************************************************
    Private Sub EstatisticasArtigo_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Every resize hands the list to Funcoes.RedimListView, so its layout follows the form's
        ' size.
        Funcoes.RedimListView(LVEstatisticas)
    End Sub

    '***************************************************************************************************
    '* Evento Click do Botão Abrir - Abrir Encomenda                                                   *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @return Abrir Encomenda                                                                         *
    '* @since  06-03-2018                                                                              *
    '***************************************************************************************************
    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles CMListagemAbrir.Click, Abrir.Click
        ' The Abrir button and the context menu item share this handler, so both call
        ' AbrirEncomenda.
        AbrirEncomenda()
    End Sub

    '***************************************************************************************************
    '* Evento Click Botão Artigo - Selecionar Artigos                                                  *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @return Selecionar Artigos                                                                      *
    '* @since  05-03-2018                                                                              *
    '***************************************************************************************************
    Private Sub Artigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Artigo.Click
        ' The Artigo button and F4 in the code box both lead to SeleccionarArtigo.
        SeleccionarArtigo()
    End Sub

    '***************************************************************************************************
    '* Evento GotFocus do Campo CodArtigo - Guarda o valor no campo TEXTO                              *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @return Guardar Dados no Campo Texto                                                            *
    '* @since  05-03-2018                                                                              *
    '***************************************************************************************************
    Private Sub CodArtigo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigo.GotFocus
        ' Snapshot compared in LostFocus to tell whether the user actually changed the code.
        Texto = CodArtigo.Text
    End Sub

    '***************************************************************************************************
    '* Evento KeyDown do Campo CodArtigo - Abrir Pesquisar Artigo - Tecla F4                           *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @return Apresentar o Form de Pesquisa de Artigo                                                 *
    '* @since  05-03-2018                                                                              *
    '***************************************************************************************************
    Private Sub CodArtigo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarArtigo()
    End Sub

    '***************************************************************************************************
    '* Evento KeyPress do Campo CodArtigo - Se o carcater for Ponto, Atribuir "" à propriedade Tag     *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @since  5-03-2018                                                                               *
    '***************************************************************************************************
    Private Sub CodArtigo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' Typing a dot clears the stored Tag prefix. LostFocus then loads the typed text instead
        ' of the code kept in Tag.
        If CStr(e.KeyChar) = "." Then CodArtigo.Tag = ""
    End Sub

    '***************************************************************************************************
    '* Evento KeyUp do Campo CodArtigo - Preencher com Pontos                                          *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @return Colocar Pontos nas Subfamilias                                                          *
    '* @since  06-03-2018                                                                              *
    '***************************************************************************************************
    Private Sub CodArtigo_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp
        ' Dots are appended only on key release and only when the setting is on. This handler
        ' never removes a dot the user deletes.
        If Propriedades.PontosAutoCodArtigo = True Then
            ' Backspace and the arrow keys are skipped. Otherwise deleting back to a boundary, or
            ' moving the caret onto one, would add a dot again.
            If Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Left And Not e.KeyCode = Keys.Right Then
                ' A dot is added only when the caret is at the end of the text and exactly on a
                ' segment boundary. Editing in the middle of the code never inserts one. With
                ' NClasse=2, typing "1" then "2" gives "12." with the caret after the dot.
                If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    ' Assigning Text moves the caret to the start, so it is put back at the end to
                    ' let typing continue.
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                End If
            End If
        End If
    End Sub

    '***************************************************************************************************
    '* Evento LostFocus do Campo CodArtigo - Carrega o Artigo                                          *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @return Artigo ou Mensagem Artigo Inexistente                                                   *
    '* @since  06-03-2018                                                                              *
    '***************************************************************************************************
    Private Sub CodArtigo_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus

        ' An emptied box gets its previous code back and no article is loaded.
        If CodArtigo.Text = "" Then
            CodArtigo.Text = Texto
            Exit Sub
        End If

        ' Nothing is reloaded when the code matches the value from GotFocus, so just tabbing
        ' through the box does not requery.
        If Not CodArtigo.Text = Texto Then
            'Condição para carregar Artigo com Pontos Automáticos
            If CodArtigo.Tag <> "" Then
                If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then
                    CarregarArtigo(CodArtigo.Text)
                Else
                    CarregarArtigo(CodArtigo.Tag)
                End If
            Else
                CarregarArtigo(CodArtigo.Text)
            End If

            ' Runs after every load branch, so each changed code is checked once the article has
            ' been loaded.
            VerificarArtigo()
        End If
    End Sub

    '***************************************************************************************************
    '* Evento TextChanged do Campo CodArtigo - Sempre que o Utilizador digitar um valor diferente      *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @since  06-03-2018                                                                              *
    '***************************************************************************************************
    Private Sub CodArtigo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigo.TextChanged
        ' The Tag code is dropped as soon as the text stops starting with it. A later LostFocus
        ' then loads what the user typed.
        If Not String.IsNullOrEmpty(CodArtigo.Tag) And Not String.IsNullOrEmpty(CodArtigo.Text) Then
            If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then
                CodArtigo.Tag = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves every value box and draws a CadetBlue border around each. It reads the
    ''' size from sender late-bound, so any control wired here must expose width and height.
    ''' </summary>
    Private Sub ConsumoAnoAmterior_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ConsumoAnoAmterior.Paint, ConsumoAnoCorrente.Paint, ConsumoMediaMensal.Paint, CstMedio.Paint, Existencia.Paint, PontoEncomenda.Paint, QEE.Paint, QuantEncomendada.Paint, QuantPedidaCompra.Paint, QuantPedidaArmazem.Paint, StkMaximo.Paint, StkMinimo.Paint, StkSeguranca.Paint, Situacao.Paint, ValStock.Paint

        ' Width and height are reduced by 1 because DrawRectangle draws one pixel past the given
        ' size; this keeps the right and bottom edges inside the control.
        Dim Rec As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rec)

    End Sub

    '***************************************************************************************************
    '* Evento MouseDown do Panel Encomendas - Clique esquerdo no Rato muda de Separador                *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @since  19-03-2018                                                                              *
    '***************************************************************************************************
    Private Sub Encomendas_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Encomendas.MouseDown

        ' Only a left click on a panel that is not already active switches modules. Clicking the
        ' active panel does nothing.
        If e.Button = Windows.Forms.MouseButtons.Left And Not Modulo = "Encomendas" Then
            ' The previous module name is kept so that its panel can be repainted with the
            ' inactive text colour.
            Dim Temp As String = Modulo
            Modulo = "Encomendas"
            ' The hover flag is cleared so the newly active panel is painted without the silver
            ' fill.
            PosRatoEncomendas = False

            If Temp = "Estatisticas" Then
                Estatisticas.Invalidate()
            ElseIf Temp = "Entradas" Then
                Entradas.Invalidate()
            ElseIf Temp = "Inventarios" Then
                Inventarios.Invalidate()
            ElseIf Temp = "Pedidos" Then
                Pedidos.Invalidate()
            ElseIf Temp = "Saidas" Then
                Saidas.Invalidate()
            End If

            ' The new panel is repainted before the list loads, so its text turns black and the
            ' list then refills for "Encomendas".
            Encomendas.Invalidate()
            CarregarListView()
        End If
    End Sub

    '***************************************************************************************************
    '* Evento MouseEnter do Panel Encomendas - Passagem do Rato (Cursor da Seta Transforma-se em "Mãozinha") 
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @since  19-03-2018                                                                              *
    '***************************************************************************************************
    Private Sub Encomendas_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Encomendas.MouseEnter
        ' The active panel gets no hover highlight and no hand cursor.
        If Not Modulo = "Encomendas" Then
            PosRatoEncomendas = True
            Encomendas.Invalidate()
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    '***************************************************************************************************
    '* Evento MouseLeave do Panel Encomendas - Rato sai do Panel                                       *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @since  19-03-2018                                                                              *
    '***************************************************************************************************
    Private Sub Encomendas_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Encomendas.MouseLeave
        ' Leaving always resets the flag and the cursor, even on the active panel where they were
        ' never set.
        PosRatoEncomendas = False
        Encomendas.Invalidate()
        Me.Cursor = Cursors.Default
    End Sub

    '***************************************************************************************************
    '* Evento Paint no Panel Encomendas - Coloca o Texto no Centro e Altera a Cor das Linhas quando    *
    '* Seleccionado, Quando o Cursor passar por cima e quando Sair                                     *
    '*                                                                                                 *
    '* @param  sender, e                                                                               *
    '* @since  19-03-2018                                                                              *
    '***************************************************************************************************
    Private Sub Encomendas_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Encomendas.Paint
        'Variável
        Dim Area As Rectangle
        ' The brush is created in either branch and disposed after the fill, so each paint
        ' releases its own brush.
        Dim Cor As Brush

        Dim TextoMostrado As New StringFormat() With {
            .Alignment = StringAlignment.Center,
            .LineAlignment = StringAlignment.Center
       }

        ' While hovered, an area inset by one pixel is filled silver. Otherwise the whole panel is
        ' filled with the control colour, which erases an earlier hover fill.
        If PosRatoEncomendas Then
            'Definir a área do Panel para Pintar
            Area = New Rectangle(1, 1, sender.width - 4, sender.height - 4)
            Cor = New SolidBrush(Color.Silver)

            e.Graphics.FillRectangle(Cor, Area)
            Using P As New Pen(Color.Silver)
                e.Graphics.DrawRectangle(P, Area)
            End Using
        Else
            Area = New Rectangle(0, 0, sender.width, sender.height)
            Cor = New SolidBrush(SystemColors.Control)
            e.Graphics.FillRectangle(Cor, Area)
        End If
        Cor.Dispose()

        ' The area is reset to the full panel before the edges are drawn, because the hover branch
        ' had shrunk it.
        Area = New Rectangle(0, 0, sender.width, sender.height)

        With Area
            ' A gray line on the right and bottom edge, one pixel inside, separates the panel from
            ' the next one in the row.
            e.Graphics.DrawLine(Pens.Gray, New Point(.X + .Width - 1, 0), New Point(.X + .Width - 1, .Height))
            e.Graphics.DrawLine(Pens.Gray, New Point(.X, .Height - 1), New Point(.X + .Width - 1, .Height - 1))
        End With

        ' The caption is centred by TextoMostrado and drawn in black when Encomendas is active,
        ' dim gray otherwise. MouseDown therefore invalidates both the old panel and the new one.
        e.Graphics.DrawString(Encomendas.Text, Encomendas.Font, If(Modulo = "Encomendas", Brushes.Black, Brushes.DimGray), Encomendas.ClientRectangle, TextoMostrado)

    End Sub

End Class
