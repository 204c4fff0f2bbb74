' Event handlers for the vehicle registration form: they track unsaved edits, move between
' records, and commit or copy the record. Many text, date and combo changes set Aplicar.Enabled to
' True while Alterar is True, so the button doubles as the unsaved-changes flag. The four
' navigation buttons and OK read that flag before leaving a record. Navigation moves the
' zero-based index Reg inside TotalReg, over either Principal.ListView or the siblings of the
' selected TVObj node, then sets Objecto and calls LerViatura. OK picks its action from the start
' of the form's Tag ("Abrir", "Incluir" or "Repetir"), and each action needs its own
' VerificarAcesso rights.
Imports System.IO
Imports System.Data.OleDb
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Item = System.Windows.Forms.ListViewItem
Imports ListView = System.Windows.Forms.ListView
Imports ColumnHeader = System.Windows.Forms.ColumnHeader
Imports Node = System.Windows.Forms.TreeNode
Imports WinCtrl


Partial Public Class RegViatura
    Inherits System.Windows.Forms.Form

#Region "Controlar Eventos do Form"

    ''' <summary>
    ''' The Tag keeps the last accepted code prefix. Empty text clears it, and an empty Tag takes
    ''' the whole text. A non-empty Tag is kept while the text still starts with it: Tag "AB" with
    ''' text "ABC" stays "AB", while text "X1" replaces it with "X1". CarregarSistema runs after
    ''' this in every case, even when the box is empty.
    ''' </summary>
    Private Sub CodSistema_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodSistema.LostFocus
        ' Código do Sistema
        If CodSistema.Text = "" Then
            CodSistema.Tag = ""
        Else
            ' Tag is an Object, so a Tag that was never set (Nothing) compares equal to "" here
            ' and falls to the Else branch.
            If CodSistema.Tag <> "" Then
                If Not CodSistema.Text.StartsWith(CodSistema.Tag) Then
                    CodSistema.Tag = CodSistema.Text
                End If
            Else
                CodSistema.Tag = CodSistema.Text
            End If
        End If

        CarregarSistema()
    End Sub

    ''' <summary>
    ''' F4 opens the same type picker that TipoObjecto_Click opens when no code has been accepted
    ''' yet.
    ''' </summary>
    Private Sub CodTipoObjecto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodTipoObjecto.KeyDown
        ' Código do Tipo de Objecto
        If e.KeyCode = Keys.F4 Then
            SeleccionarTipoObjecto()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the same Tag prefix rule as CodSistema_LostFocus, then reloads the object type from
    ''' the updated Tag and text.
    ''' </summary>
    Private Sub CodTipoObjecto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodTipoObjecto.LostFocus
        ' Código do Tipo de Objecto
        If CodTipoObjecto.Text = "" Then
            CodTipoObjecto.Tag = ""
        Else
            If CodTipoObjecto.Tag <> "" Then
                If Not CodTipoObjecto.Text.StartsWith(CodTipoObjecto.Tag) Then
                    CodTipoObjecto.Tag = CodTipoObjecto.Text
                End If
            Else
                CodTipoObjecto.Tag = CodTipoObjecto.Text
            End If
        End If

        CarregarTipoObjecto()
    End Sub

    ''' <summary>
    ''' After the fuel picker closes, focus goes back to the code box so typing can continue there.
    ''' </summary>
    Private Sub Combustivel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Combustivel.Click
        SeleccionarCombustivel()
        CodCombustivel.Focus()
    End Sub

    ''' <summary>
    ''' One handler serves seven date pickers. A change only counts as an edit while Alterar is
    ''' True.
    ''' </summary>
    Private Sub DataCompra_DateValueChanged() Handles DataValidadeContrato.DateValueChanged, DataUltRegisto.DateValueChanged, DataResponsável.DateValueChanged, DataGarantia.DateValueChanged, DataCompra.DateValueChanged, DataContrato.DateValueChanged, DataEstadoObjecto.DateValueChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' ValorCompra_LostFocus also recalculates, so the current value is refreshed when either the
    ''' purchase date or the purchase value changes.
    ''' </summary>
    Private Sub DataCompra_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DataCompra.LostFocus
        ' Calcular o Valor Actual
        CalcularValorActual()
    End Sub

    ''' <summary>
    ''' RegGarantia_LostFocus runs the same check, so the warranty is rechecked when either its date
    ''' or its counter reading changes.
    ''' </summary>
    Private Sub DataGarantia_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DataGarantia.LostFocus
        VerificarDataGarantia()
    End Sub

    Private Sub DataValidadeContrato_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DataValidadeContrato.LostFocus
        VerificarDataManutenção()
    End Sub

    ''' <summary>
    ''' One handler serves many text fields and also Imagem.LocationChanged. Each marks the record
    ''' as edited only while Alterar is True.
    ''' </summary>
    Private Sub DscObjecto_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RegCompra.TextChanged, HoraResponsável.TextChanged, Figura.TextChanged, Ficheiro.TextChanged, FMD.TextChanged, ObsManutenção.TextChanged, Observações.TextChanged, CartãoFrota.TextChanged, ValorCompra.TextChanged, ViaVerde.TextChanged, DscObjecto.TextChanged, ObsGarantia.TextChanged, RegGarantia.TextChanged, AnosVida.TextChanged, Imagem.LocationChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' The context-menu delete acts on whichever control has focus. The MouseDown handlers focus
    ''' their control first, so the menu acts on the control that was clicked.
    ''' </summary>
    Private Sub ExcluirMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirMenuItem.Click
        Application.DoEvents()

        ' Excluir Figura ou Imagem
        If Imagem.Focused Or Figura.Focused Then
            ' The image and the figure path are cleared together when either one holds something.
            ' The question defaults to No through DefaultButton2.
            If Not Imagem.Image Is Nothing Or Not Figura.Text = "" Then
                ' Imagem ou Figura
                If MsgBox(LoadString("F1739"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Aplicar is enabled unconditionally below, unlike the TextChanged handler, so
                    ' the deletion counts as an edit even when Alterar is False.
                    Imagem.Image = Nothing
                    Imagem.ImageLocation = ""
                    Figura.Text = ""
                    ' Activar o Botão Aplicar
                    Aplicar.Enabled = True
                End If
            End If
        End If

        ' Excluir Ficheiros
        If Ficheiro.Focused Then
            If Not Ficheiro.Text = "" Then
                ' Ficheiro
                If MsgBox(LoadString("F1740"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then
                    Ficheiro.Text = ""
                    ' Activar o Botão Aplicar
                    Aplicar.Enabled = True
                End If
            End If
        End If
    End Sub

    Private Sub Família_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Família.Click
        SeleccionarFamilia()
        CodFamilia.Focus()
    End Sub

    ''' <summary>
    ''' The Include item is updated only when document copying is on. It is then enabled only if the
    ''' documents folder exists. Otherwise it keeps its previous state.
    ''' </summary>
    Private Sub Ficheiro_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Ficheiro.MouseDown
        ' Actualizar o menu local de Documentos
        If Ficheiros.CopiarDocumentos Then
            IncluirMenuItem.Enabled = Directory.Exists(Ficheiros.PastaDocumentos)
        End If
        Ficheiro.Focus()
    End Sub

    ''' <summary>
    ''' Same rule as for documents, but for the images folder. Figura gets focus so the menu
    ''' handlers treat the click as an image action.
    ''' </summary>
    Private Sub Figura_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Figura.MouseDown
        ' Actualizar o menu local de Imagens
        If Ficheiros.CopiarImagens Then
            IncluirMenuItem.Enabled = Directory.Exists(Ficheiros.PastaImagens)
        End If
        Figura.Focus()
    End Sub

    ''' <summary>
    ''' A blank box becomes a formatted zero. Numeric text is reformatted with the current culture,
    ''' so with comma grouping and a decimal point "1234.5" becomes "1,234.50". Non-numeric text is
    ''' left as typed.
    ''' </summary>
    Private Sub FMD_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles FMD.LostFocus
        ' Formatar com casas decimais e separador de milhares
        If FMD.Text = "" Then
            FMD.Text = CDbl(0).ToString("#,##0.00")
        End If
        If IsNumeric(FMD.Text) Then
            FMD.Text = CDbl(FMD.Text).ToString("#,##0.00")
        End If
    End Sub

    Private Sub Fornecedor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    Private Sub FornecedorGarantia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FornecedorGarantia.Click
        SeleccionarFornecedorGarantia()
        CodFornecedorGarantia.Focus()
    End Sub


    Private Sub FornecedorManutenção_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FornecedorManutenção.Click
        SeleccionarFornecedorManutenção()
        CodFornecedorManutenção.Focus()
    End Sub

    ''' <summary>
    ''' DoEvents lets pending messages finish before focus moves to the picture box, and the context
    ''' menu relies on that focus.
    ''' </summary>
    Private Sub Imagem_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Imagem.MouseDown
        ' Actualizar o menu local de imagens
        If Ficheiros.CopiarImagens Then
            IncluirMenuItem.Enabled = Directory.Exists(Ficheiros.PastaImagens)
        End If

        Application.DoEvents()
        Imagem.Focus()
    End Sub

    ''' <summary>
    ''' Draws a one-pixel CadetBlue frame just inside the sender's bounds. Width and height are
    ''' reduced by 1 because DrawRectangle puts the right and bottom edges at x+width and y+height,
    ''' which would fall outside the control. sender is late-bound, so any control with width and
    ''' height works.
    ''' </summary>
    Private Sub Imagem_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Imagem.Paint, DscTipoObjecto.Paint
        Const Offset As Integer = 0
        Dim AreaRectangular As New Rectangle(0 + Offset, _
           0 + Offset, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, AreaRectangular)
    End Sub

    ''' <summary>
    ''' Include dispatches by focus: an image or figure opens the figure picker, and a file box
    ''' opens the file picker.
    ''' </summary>
    Private Sub IncluirMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles IncluirMenuItem.Click
        Application.DoEvents()

        If Imagem.Focused Or Figura.Focused Then
            ' Seleccionar Figura ou Imagem
            SeleccionarFigura()
        End If

        If Ficheiro.Focused Then
            ' Seleccionar Ficheiro
            SeleccionarFicheiro()
        End If
    End Sub

    ''' <summary>
    ''' Same frame as Imagem_Paint, shared by all forty characteristic labels.
    ''' </summary>
    Private Sub LBCar01_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles LBCar40.Paint, LBCar01.Paint, LBCar02.Paint, LBCar03.Paint, LBCar04.Paint, LBCar05.Paint, LBCar06.Paint, LBCar07.Paint, LBCar08.Paint, LBCar09.Paint, LBCar10.Paint, LBCar11.Paint, LBCar12.Paint, LBCar13.Paint, LBCar14.Paint, LBCar15.Paint, LBCar16.Paint, LBCar17.Paint, LBCar39.Paint, LBCar18.Paint, LBCar19.Paint, LBCar20.Paint, LBCar21.Paint, LBCar22.Paint, LBCar23.Paint, LBCar24.Paint, LBCar25.Paint, LBCar26.Paint, LBCar27.Paint, LBCar28.Paint, LBCar29.Paint, LBCar30.Paint, LBCar38.Paint, LBCar37.Paint, LBCar36.Paint, LBCar35.Paint, LBCar34.Paint, LBCar33.Paint, LBCar32.Paint, LBCar31.Paint
        Const Offset As Integer = 0
        Dim AreaRectangular As New Rectangle(0 + Offset, _
           0 + Offset, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, AreaRectangular)
    End Sub

    ''' <summary>
    ''' Cancelar actually means "go ahead with the move". It starts True and turns False on Cancel
    ''' or on a failed save. No discards the edit flag and moves on. Yes saves only if both PAR001
    ''' and PAR019 pass and GravarViatura returns True. A refused right or a failed save keeps the
    ''' current record open.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click
        Dim Cancelar As Boolean = True
        ' Already on the first record: beep and return before any save question.
        If Reg = 0 Then Beep() : Exit Sub

        If Aplicar.Enabled Then
            ' Deseja gravar o registo antes?
            Dim Resposta As MsgBoxResult = MsgBox(LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.AbortRetryIgnore, LoadString("F0020"))

            If Resposta = MsgBoxResult.Cancel Then
                ' Cancelar
                Cancelar = False
            ElseIf Resposta = MsgBoxResult.No Then
                ' Não Gravar
                Aplicar.Enabled = False
                Cancelar = True
            ElseIf Resposta = MsgBoxResult.Yes Then
                ' Gravar Registo
                Cancelar = False
                ' Verificar Acesso
                If VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR019", True) Then
                    If GravarViatura() Then
                        Aplicar.Enabled = False
                        Cancelar = True
                    End If
                End If
            End If
        End If

        If Cancelar Then
            ' Reg is a zero-based index and Registo shows it one-based. For example, Reg 0 with
            ' TotalReg 12 displays "1 / 12".
            Reg = 0

            Me.Cursor = Cursors.WaitCursor
            ' In list mode Reg indexes Principal.ListView items and Objecto takes the item text.
            ' In tree mode it indexes the children of the selected node's parent, so a parent must
            ' exist, and Objecto takes the node Tag. LerViatura is called only after Objecto holds
            ' the new key. With any other mode, Reg and the counter change but nothing is read.
            If ModoVisualizacaoObjectos = "Lista" Then
                ' Modo Lista
                Dim Item As Item = Principal.ListView.Items(Reg)
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
                Objecto = Item.Text
                LerViatura()
                Item = Nothing
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                ' Modo Árvore
                With TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    Objecto = .SelectedNode.Tag
                    LerViatura()
                End With
            End If

            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Same save question and move logic as MoveFirst, jumping to index TotalReg - 1. With 12
    ''' records that is Reg 11, shown as "12 / 12".
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click
        Dim Cancelar As Boolean = True
        ' Already on the last record: beep and return without asking about unsaved changes.
        If Reg = TotalReg - 1 Then Beep() : Exit Sub

        If Aplicar.Enabled Then
            ' Deseja gravar o registo antes?
            Dim Resposta As MsgBoxResult = MsgBox(LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.AbortRetryIgnore, LoadString("F0020"))

            If Resposta = MsgBoxResult.Cancel Then
                ' Cancelar
                Cancelar = False
            ElseIf Resposta = MsgBoxResult.No Then
                ' Não Gravar
                Aplicar.Enabled = False
                Cancelar = True
            ElseIf Resposta = MsgBoxResult.Yes Then
                ' Gravar Registo
                Cancelar = False
                ' Verificar Acesso
                If VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR019", True) Then
                    If GravarViatura() Then
                        Aplicar.Enabled = False
                        Cancelar = True
                    End If
                End If
            End If
        End If

        If Cancelar Then
            Reg = TotalReg - 1

            Me.Cursor = Cursors.WaitCursor
            If ModoVisualizacaoObjectos = "Lista" Then
                Dim Item As Item = Principal.ListView.Items(Reg)
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
                Objecto = Item.Text
                LerViatura()
                Item = Nothing
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    Objecto = .SelectedNode.Tag
                    LerViatura()
                End With
            End If

            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Same save question and move logic as MoveFirst, one step forward. From Reg 4 of 12 it loads
    ''' index 5 and shows "6 / 12".
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click
        Dim Cancelar As Boolean = True
        ' The last-record guard keeps Reg + 1 inside the item or sibling collection.
        If Reg = TotalReg - 1 Then Beep() : Exit Sub

        If Aplicar.Enabled Then
            ' Deseja gravar o registo antes?
            Dim Resposta As MsgBoxResult = MsgBox(LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.AbortRetryIgnore, LoadString("F0020"))

            If Resposta = MsgBoxResult.Cancel Then
                ' Cancelar
                Cancelar = False
            ElseIf Resposta = MsgBoxResult.No Then
                ' Não Gravar
                Aplicar.Enabled = False
                Cancelar = True
            ElseIf Resposta = MsgBoxResult.Yes Then
                ' Gravar Registo
                Cancelar = False
                ' Verificar Acesso
                If VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR019", True) Then
                    If GravarViatura() Then
                        Aplicar.Enabled = False
                        Cancelar = True
                    End If
                End If
            End If
        End If

        If Cancelar Then
            Reg = Reg + 1

            Me.Cursor = Cursors.WaitCursor
            If ModoVisualizacaoObjectos = "Lista" Then
                Dim Item As Item = Principal.ListView.Items(Reg)
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
                Objecto = Item.Text
                LerViatura()
                Item = Nothing
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    Objecto = .SelectedNode.Tag
                    LerViatura()
                End With
            End If

            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Same save question and move logic as MoveFirst, one step back. From Reg 5 of 12 it loads
    ''' index 4 and shows "5 / 12".
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click
        Dim Cancelar As Boolean = True
        If Reg = 0 Then Beep() : Exit Sub

        If Aplicar.Enabled Then
            ' Deseja gravar o registo antes?
            Dim Resposta As MsgBoxResult = MsgBox(LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.AbortRetryIgnore, LoadString("F0020"))

            If Resposta = MsgBoxResult.Cancel Then
                ' Cancelar
                Cancelar = False
            ElseIf Resposta = MsgBoxResult.No Then
                ' Não Gravar
                Aplicar.Enabled = False
                Cancelar = True
            ElseIf Resposta = MsgBoxResult.Yes Then
                ' Gravar Registo
                Cancelar = False
                ' Verificar Acesso
                If VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR019", True) Then
                    If GravarViatura() Then
                        Aplicar.Enabled = False
                        Cancelar = True
                    End If
                End If
            End If
        End If

        If Cancelar Then
            Reg = Reg - 1
            ' Keeps the index non-negative even though the guard at entry already exits at 0.
            If Reg < 0 Then Reg = 0

            Me.Cursor = Cursors.WaitCursor
            If ModoVisualizacaoObjectos = "Lista" Then
                Dim Item As Item = Principal.ListView.Items(Reg)
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
                Objecto = Item.Text
                LerViatura()
                Item = Nothing
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    Objecto = .SelectedNode.Tag
                    LerViatura()
                End With
            End If

            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' After the meter-object picker closes, focus returns to its code box.
    ''' </summary>
    Private Sub ObjContador_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ObjContador.Click
        SeleccionarObjectoContador()
        CodObjContador.Focus()
    End Sub

    ''' <summary>
    ''' At most one branch runs, because the three Tag prefixes start with different letters. The
    ''' repeat dialog is created up front and disposed at the end whatever branch ran. Setting
    ''' DialogResult closes the form when it was shown modally.
    ''' </summary>
    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        ' Instância do Form de Repetir Objecto
        Dim FRepetirObjecto As New RepetirObjecto

        ' Abrir registo
        If Tag.ToString.StartsWith("Abrir") AndAlso VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR019", True) Then
            ' Opening an existing record saves only if something changed. A failed save re-enables
            ' OK and leaves the form open. Success, or no change at all, clears DS and closes with
            ' OK.
            If Aplicar.Enabled Then
                OK.Enabled = False
                Cursor = Cursors.WaitCursor
                If GravarViatura() Then
                    DS.Clear()
                    OK.Enabled = True
                    Cursor = Cursors.Default
                    DialogResult = DialogResult.OK
                Else
                    OK.Enabled = True
                    Cursor = Cursors.Default
                End If
            Else
                DS.Clear()
                OK.Enabled = True
                Cursor = Cursors.Default
                DialogResult = DialogResult.OK
            End If
        End If

        ' Incluir registo
        If Tag.ToString.StartsWith("Incluir") AndAlso VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR018", True) Then
            ' Adding needs PAR018 instead of PAR019. OK and the cursor are restored after the
            ' attempt whatever IncluirViatura returns.
            OK.Enabled = False
            Cursor = Cursors.WaitCursor
            If IncluirViatura() Then
                DS.Clear()
                OK.Enabled = True
                Cursor = Cursors.Default
                DialogResult = DialogResult.OK
            End If
            OK.Enabled = True
            Cursor = Cursors.Default
        End If

        ' Repetir registo
        If Tag.ToString.StartsWith("Repetir") AndAlso VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR018", True) Then
            ' Repeating first adds the new vehicle. Only if that succeeds does it offer the extra
            ' data to copy, with all six kinds pre-checked. The form closes with OK even when the
            ' copy dialog is cancelled, because the new record already exists.
            OK.Enabled = False
            Cursor = Cursors.WaitCursor
            ' Incluir a Viatura
            If IncluirViatura() Then
                ' Perguntar se deseja também repetir todo o restantes dados  do parque
                With FRepetirObjecto
                    ' The repeat dialog receives the same mode string held in this form's Tag.
                    .Tag = Tag
                    .CBArtigosAplicados.Checked = True
                    .CBDocumentos.Checked = True
                    .CBPlanosManutenção.Checked = True
                    .CBPontosLeitura.Checked = True
                    .CBTRQ.Checked = True
                    .CBTF.Checked = True
                    .ShowDialog()

                    Application.DoEvents()

                    If .DialogResult = DialogResult.OK Then
                        Cursor = Cursors.WaitCursor

                        ' Repetir Dados Extra
                        If .CBArtigosAplicados.Checked Then Parque.RepetirArtigosAplicados(Objecto, CodObjecto.Text)
                        ' Each checked kind is copied by a Parque call that takes Objecto and the
                        ' new code typed in CodObjecto.Text.
                        If .CBDocumentos.Checked Then Parque.RepetirDocumentos(Objecto, CodObjecto.Text)
                        If .CBPontosLeitura.Checked Then Parque.RepetirPontosLeitura(Objecto, CodObjecto.Text)
                        If .CBPlanosManutenção.Checked Then Parque.RepetirPlanManut(Objecto, CodObjecto.Text)
                        If .CBTRQ.Checked Then Parque.RepetirTRQ(Objecto, CodObjecto.Text)
                        If .CBTF.Checked Then Parque.RepetirTF(Objecto, CodObjecto.Text)

                        ' Calc Tempos
                        If Not FAguardarIndicadores.BWCalcTempos.IsBusy Then FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()

                        Cursor = Cursors.Default
                    End If
                End With
                OK.Enabled = True
                Cursor = Cursors.Default
                DialogResult = DialogResult.OK
            End If
            OK.Enabled = True
            Cursor = Cursors.Default
        End If
        FRepetirObjecto.Dispose()
    End Sub

    ''' <summary>
    ''' After the parent-object picker closes, focus returns to its code box.
    ''' </summary>
    Private Sub Pai_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Pai.Click
        SeleccionarObjectoPai()
        CodPai.Focus()
    End Sub

    ''' <summary>
    ''' Every key typed in the four numeric fields passes through ValidarNumero, and the character
    ''' it returns replaces the one typed.
    ''' </summary>
    Private Sub RegCompra_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles RegCompra.KeyPress, ValorCompra.KeyPress, RegGarantia.KeyPress, FMD.KeyPress
        e.KeyChar = ValidarNumero(e.KeyChar)
    End Sub

    Private Sub RegGarantia_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles RegGarantia.LostFocus
        VerificarDataGarantia()
    End Sub

    ''' <summary>
    ''' Needs right PAR016. Parque.ActualizarReiniciarContador runs before the dialog opens, so it
    ''' runs even if the reset is then cancelled. The dialog is prefilled with the unit and the
    ''' current partial reading as the old counter. The purchase date is passed only when it is a
    ''' valid date.
    ''' </summary>
    Private Sub Reiniciar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Reiniciar.Click
        If VerificarAcesso(Utilizador, "PAR016", True) Then
            ' Actualizar Valores de Referência
            Parque.ActualizarReiniciarContador(Objecto)
            ' Instância do Form de Reiniciar Contador
            With FRegIniciarContador
                .CodObjecto = Objecto
                If IsDate(DataCompra.DateValue) Then .DataObjecto = CDate(DataCompra.DateValue)
                .LBUNContador.Text = Unidade.Text
                .ContadorAntigo.Text = RegParcial.Text
                .LBUNContadorAntigo.Text = Unidade.Text
                .LBUNContadorNovo.Text = Unidade.Text
                .ShowDialog()

                ' On OK, the date and total counter go to the last-reading fields and the new
                ' counter becomes the partial reading. RegIniciarContador records that a reset
                ' happened. Reiniciar is disabled, which allows only one reset per edit until
                ' something enables it again, and the record is marked as changed.
                If .DialogResult = DialogResult.OK Then
                    ' Data Último Registo
                    DataUltRegisto.DateValue = .Data.DateValue
                    ' Reiniciar Contador
                    UltRegisto.Text = .ContadorTotal.Text
                    RegParcial.Text = .ContadorNovo.Text

                    RegIniciarContador = True

                    ' Desactivar o Botão Reiniciar Contador
                    Reiniciar.Enabled = False
                    Aplicar.Enabled = True
                End If
            End With
        End If
    End Sub

    Private Sub Responsável_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Responsável.Click
        SeleccionarResponsável()
        CodResponsável.Focus()
    End Sub

    Private Sub Sistema_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sistema.Click
        SeleccionarSistema()
        CodSistema.Focus()
    End Sub

    ''' <summary>
    ''' The tab index stored here when TB1 gains focus is the page TB1_Selected hides after the next
    ''' selection.
    ''' </summary>
    Private Sub TB1_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TB1.GotFocus
        ' Ao receber foco, guardar o índice do separador actual
        TB1.Tag = TB1.SelectedIndex
    End Sub

    ''' <summary>
    ''' Indexes 0 to 4 map to the five pages. Any other Tag value hides nothing, and DoEvents lets
    ''' the hide repaint before the new page is drawn.
    ''' </summary>
    Private Sub TB1_Selected(ByVal sender As Object, ByVal e As TabControlEventArgs) Handles TB1.Selected
        ' Ocultar o separador previamente seleccionado
        If TB1.Tag = 0 Then
            TBIdentificação.Hide()
        ElseIf TB1.Tag = 1 Then
            TBCaracteristicas.Hide()
        ElseIf TB1.Tag = 2 Then
            TBOperacional.Hide()
        ElseIf TB1.Tag = 3 Then
            TBInfoComplementares.Hide()
        ElseIf TB1.Tag = 4 Then
            TBObservações.Hide()
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' With no accepted code in the Tag, the button opens the picker. Otherwise it reloads the type
    ''' from the code already accepted.
    ''' </summary>
    Private Sub TipoObjecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TipoObjecto.Click
        If CodTipoObjecto.Tag = "" Then
            SeleccionarTipoObjecto()
        Else
            CarregarTipoObjecto()
        End If
    End Sub

    ''' <summary>
    ''' Same CadetBlue frame for the two read-only counter displays.
    ''' </summary>
    Private Sub UltRegisto_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles UltRegisto.Paint, RegParcial.Paint
        Const Offset As Integer = 0
        Dim AreaRectangular As New Rectangle(0 + Offset, _
           0 + Offset, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, AreaRectangular)
    End Sub

    ''' <summary>
    ''' Adds the chosen unit in parentheses to each counter label, so unit "km" gives "&lt;F0701
    ''' text&gt; (km):". Both the purchase and warranty labels use string F0112. With no unit, the
    ''' labels end in a plain colon.
    ''' </summary>
    Private Sub Unidade_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Unidade.SelectedIndexChanged
        ' Actualizar o Rótulo ao Registo do Contador
        If Alterar Then Aplicar.Enabled = True
        If Unidade.Text <> "" Then
            LBRegCompra.Text = LoadString("F0112") & " (" & Unidade.Text & "):"
            LBUltRegisto.Text = LoadString("F0701") & " (" & Unidade.Text & "):"
            LBRegParcial.Text = LoadString("F2460") & " (" & Unidade.Text & "):"
            LBRegGarantia.Text = LoadString("F0112") & " (" & Unidade.Text & "):"
        Else
            LBRegCompra.Text = LoadString("F0112") & ":"
            LBUltRegisto.Text = LoadString("F0701") & ":"
            LBRegParcial.Text = LoadString("F2460") & ":"
            LBRegGarantia.Text = LoadString("F0112") & ":"
        End If
    End Sub

    ''' <summary>
    ''' Same CadetBlue frame around the current-value display.
    ''' </summary>
    Private Sub ValorActual_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles ValorActual.Paint
        Const Offset As Integer = 0
        Dim AreaRectangular As New Rectangle(0 + Offset, _
           0 + Offset, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, AreaRectangular)
    End Sub

    ''' <summary>
    ''' Numeric input is reformatted the same way as FMD. The current value is recalculated even
    ''' when the text is not numeric.
    ''' </summary>
    Private Sub ValorCompra_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ValorCompra.LostFocus
        If IsNumeric(ValorCompra.Text) Then
            ValorCompra.Text = CDbl(ValorCompra.Text).ToString("#,##0.00")
        End If
        ' Calcular o Valor Actual
        CalcularValorActual()
    End Sub


#End Region


End Class
