' Event handlers for an object-record form, all in one partial class. They keep the object code
' and its alternative code boxes in step, and they enable Aplicar whenever a field changes while
' Alterar is set. F4 opens a selection list for a lookup field, and leaving that field loads its
' record. Adding or removing notes first checks access rights against the form's Tag mode. Other
' handlers manage the image and file attachments and reopen the object's unavailability times. The
' handlers share state through the form's Tag, each control's Tag, the Notas list and the
' Alterar/RegAlterado flags.
Imports System.IO
Imports ObsaRen.Functions
Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the type-prefixed code from CodTipoObjecto.Tag. With Tag "ABC" and text "12" the
    ''' result is "ABC-12"; with an empty Tag it is just "12". CodObjecto is only overwritten when
    ''' the first code type is selected.
    ''' </summary>
    Private Sub CodEstrutura_TextChanged(sender As Object, e As EventArgs) Handles CodEstrutura.TextChanged

        ' The Focused test limits this to user typing, so text set by other handlers doesn't
        ' re-enter here.
        If Alterar And CodEstrutura.Focused Then
            Aplicar.Enabled = True
            CodObjecto01.Text = If(CodTipoObjecto.Tag <> "", CodTipoObjecto.Tag & "-", "") & CodEstrutura.Text
            If Cod01.Checked Then CodObjecto.Text = CodObjecto01.Text
        End If

    End Sub

    Private Sub CodObjContador_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjContador.KeyDown

        If e.KeyCode = Keys.F4 Then

            SeleccionarObjectoContador()

        End If

    End Sub

    ''' <summary>
    ''' CodObjContador.Tag holds a stable prefix of the typed code before the record is loaded. It
    ''' is cleared on empty text and kept while the text still starts with it (Tag "01", text "012"
    ''' keeps "01"). Otherwise it is replaced by the whole text.
    ''' </summary>
    Private Sub CodObjContador_LostFocus(sender As Object, e As EventArgs) Handles CodObjContador.LostFocus

        If CodObjContador.Text = "" Then
            CodObjContador.Tag = ""
        ElseIf CodObjContador.Tag <> "" Then
            If CodObjContador.Text.StartsWith(CodObjContador.Tag) = False Then CodObjContador.Tag = CodObjContador.Text
        Else
            CodObjContador.Tag = CodObjContador.Text
        End If
        CarregarObjectoContador()

    End Sub

    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown

        If e.KeyCode = Keys.Delete Then
            If Cod01.Checked Then
                ' Delete could erase the "type-" prefix, which KeyPress cannot catch because
                ' Delete raises no KeyPress.
                e.Handled = True 'est cdigo evita a tecla Delete quando esto fechados o tipo de cdigo e o n de ordem
            End If
        End If

    End Sub

    Private Sub CodObjecto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodObjecto.KeyPress

        ' CtrTipo is the length of the locked "type-" prefix, or 0 when there is no type code.
        Dim CtrTipo As Integer = 0

        If Cod01.Checked Then
            If RegTipoObjecto.CodTipoObjecto <> "" Then
                ' With type code "ABC" (length 3), CtrTipo is 4, so the caret must stay at index 4
                ' or later to leave "ABC-" intact.
                CtrTipo = RegTipoObjecto.CodTipoObjecto.Length + 1
                ' A backspace at the prefix boundary would delete the hyphen, so it is turned into
                ' a null char and swallowed.
                If CodObjecto.SelectionStart = CtrTipo And e.KeyChar = ControlChars.Back Then ' como o tcb contorna o null!
                    e.KeyChar = ControlChars.NullChar
                ElseIf CodObjecto.SelectionStart < CtrTipo Then
                    e.KeyChar = ControlChars.NullChar
                End If
            End If
            ' At most 4 characters may follow the prefix. With CtrTipo 4, once the text reaches 8
            ' characters only backspace still gets through.
            If CodObjecto.Text.Length >= (CtrTipo + 4) And e.KeyChar <> ControlChars.Back Then e.KeyChar = ControlChars.NullChar
            ' The remaining key still goes through ValidarNumeroInteiro, and its return value
            ' replaces the typed char.
            e.KeyChar = ValidarNumeroInteiro(e.KeyChar)
        End If

    End Sub

    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus

        If Cod01.Checked Then
            ' Without a type code there is no prefix to rebuild, so the code is left as typed.
            If RegTipoObjecto.CodTipoObjecto = "" Then
                Return
            End If
            ' Numeric structure codes are zero-padded to four digits: "7" becomes "0007", giving
            ' "ABC-0007" below.
            If IsNumeric(CodEstrutura.Text) Then CodEstrutura.Text = CInt(CodEstrutura.Text).ToString("0000")
            CodObjecto.Text = RegTipoObjecto.CodTipoObjecto & "-" & CodEstrutura.Text
            CodObjecto01.Text = RegTipoObjecto.CodTipoObjecto & "-" & CodEstrutura.Text
        End If

    End Sub

    Private Sub CodObjecto_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto.TextChanged

        If Alterar And CodObjecto.Focused Then
            Aplicar.Enabled = True
            If Cod01.Checked Then
                CodObjecto01.Text = CodObjecto.Text
                ' KeyPress keeps the "type-" prefix in place while typing; the remainder becomes
                ' CodEstrutura, or "" when a cut or paste leaves no more than the type code.
                CodEstrutura.Text = If(RegTipoObjecto.CodTipoObjecto <> "", If(CodObjecto.Text.Length > RegTipoObjecto.CodTipoObjecto.Length, CodObjecto.Text.Substring(RegTipoObjecto.CodTipoObjecto.Length + 1), ""), CodObjecto.Text)
            ElseIf Cod02.Checked Then
                ' With any other code type selected, the typed code is copied into that type's own
                ' box, keeping the two in step.
                CodObjecto02.Text = CodObjecto.Text
            ElseIf Cod03.Checked Then
                CodObjecto03.Text = CodObjecto.Text
            ElseIf Cod04.Checked Then
                CodObjecto04.Text = CodObjecto.Text
            ElseIf Cod05.Checked Then
                CodObjecto05.Text = CodObjecto.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' The reverse copy runs only while CodObjecto02 has focus. The copy back into CodObjecto then
    ''' fails CodObjecto's own Focused test, so the two handlers cannot bounce text forever. The
    ''' same holds for boxes 03 to 05.
    ''' </summary>
    Private Sub CodObjecto02_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto02.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodObjecto02.Focused And Cod02.Checked Then CodObjecto.Text = CodObjecto02.Text
        End If
    End Sub

    Private Sub CodObjecto03_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto03.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodObjecto03.Focused And Cod03.Checked Then CodObjecto.Text = CodObjecto03.Text
        End If
    End Sub

    Private Sub CodObjecto04_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto04.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodObjecto04.Focused And Cod04.Checked Then CodObjecto.Text = CodObjecto04.Text
        End If
    End Sub

    Private Sub CodObjecto05_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto05.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodObjecto05.Focused And Cod05.Checked Then CodObjecto.Text = CodObjecto05.Text
        End If
    End Sub

    Private Sub CodPai_KeyDown(sender As Object, e As KeyEventArgs) Handles CodPai.KeyDown

        If e.KeyCode = Keys.F4 Then

            SeleccionarObjectoPai()

        End If

    End Sub

    ''' <summary>
    ''' Uses the same Tag-prefix rule as the other lookup fields before CarregarObjectoPai loads the
    ''' parent.
    ''' </summary>
    Private Sub CodPai_LostFocus(sender As Object, e As EventArgs) Handles CodPai.LostFocus

        If CodPai.Text = "" Then
            CodPai.Tag = ""
        ElseIf CodPai.Tag <> "" Then
            If CodPai.Text.StartsWith(CodPai.Tag) = False Then CodPai.Tag = CodPai.Text
        Else
            CodPai.Tag = CodPai.Text
        End If
        CarregarObjectoPai()

    End Sub

    Private Sub CodResponsável_KeyDown(sender As Object, e As KeyEventArgs) Handles CodResponsável.KeyDown

        If e.KeyCode = Keys.F4 Then

            SeleccionarResponsável()

        End If

    End Sub

    ''' <summary>
    ''' Uses the same Tag-prefix rule, then loads the responsible person through
    ''' CarregarResponsável.
    ''' </summary>
    Private Sub CodResponsável_LostFocus(sender As Object, e As EventArgs) Handles CodResponsável.LostFocus

        If CodResponsável.Text = "" Then
            CodResponsável.Tag = ""
        ElseIf CodResponsável.Tag <> "" Then
            If CodResponsável.Text.StartsWith(CodResponsável.Tag) = False Then CodResponsável.Tag = CodResponsável.Text
        Else
            CodResponsável.Tag = CodResponsável.Text
        End If
        CarregarResponsável()

    End Sub

    Private Sub CodSistema_KeyDown(sender As Object, e As KeyEventArgs) Handles CodSistema.KeyDown

        If e.KeyCode = Keys.F4 Then

            SeleccionarSistema()

        End If

    End Sub

    Private Sub CodSistema_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodSistema.KeyPress

        'Esta pequena rotina  usada para eliminar a primeira mscara grande de tabulao
        If e.KeyChar = "." Then CodSistema.Tag = ""

    End Sub

    ''' <summary>
    ''' The Tag is updated before CarregarSistema runs, so the load sees the prefix that applies to
    ''' the current text.
    ''' </summary>
    Private Sub CodSistema_LostFocus(sender As Object, e As EventArgs) Handles CodSistema.LostFocus

        If CodSistema.Text = "" Then
            CodSistema.Tag = ""
        ElseIf CodSistema.Tag <> "" Then
            If CodSistema.Text.StartsWith(CodSistema.Tag) = False Then CodSistema.Tag = CodSistema.Text
        Else
            CodSistema.Tag = CodSistema.Text
        End If
        CarregarSistema()

    End Sub

    Private Sub CodTipoObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodTipoObjecto.KeyDown

        If e.KeyCode = Keys.F4 Then

            SeleccionarTipoObjecto()

        End If

    End Sub

    ''' <summary>
    ''' Uses the same Tag rule. The Tag set here is what CodEstrutura_TextChanged later puts before
    ''' the structure code.
    ''' </summary>
    Private Sub CodTipoObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodTipoObjecto.LostFocus

        If CodTipoObjecto.Text = "" Then
            CodTipoObjecto.Tag = ""
        ElseIf CodTipoObjecto.Tag <> "" Then
            If CodTipoObjecto.Text.StartsWith(CodTipoObjecto.Tag) = False Then CodTipoObjecto.Tag = CodTipoObjecto.Text
        Else
            CodTipoObjecto.Tag = CodTipoObjecto.Text
        End If
        CarregarTipoObjecto()

    End Sub

    Private Sub Combustivel_Click(sender As Object, e As EventArgs) Handles Combustivel.Click

        ' The lookup runs first, and then focus returns to the code box it fills.
        SeleccionarCombustivel()
        CodCombustivel.Focus()

    End Sub

    ''' <summary>
    ''' One handler serves every date picker, so any date change under Alterar enables Aplicar.
    ''' </summary>
    Private Sub DataCompra_DateValueChanged() Handles DataCompra.DateValueChanged, DataGarantia.DateValueChanged,
        DataValidadeContrato.DateValueChanged, DataUltRegisto.DateValueChanged, DataResponsável.DateValueChanged, DataContrato.DateValueChanged, DataEstadoObjecto.DateValueChanged

        If Alterar Then Aplicar.Enabled = True

    End Sub

    Private Sub DataCompra_LostFocus(sender As Object, e As EventArgs) Handles DataCompra.LostFocus

        ' A new purchase date triggers a recalculation of the current value when the user leaves
        ' the field.
        CalcularValorActual()

    End Sub

    Private Sub DataGarantia_LostFocus(sender As Object, e As EventArgs) Handles DataGarantia.LostFocus

        VerificarDataGarantia()

    End Sub

    Private Sub DataValidadeContrato_LostFocus(sender As Object, e As EventArgs) Handles DataValidadeContrato.LostFocus

        VerificarDataManutenção()

    End Sub

    Private Sub DscNota_GotFocus(sender As Object, e As EventArgs) Handles DscNota.GotFocus

        ' Records on TBNotas which control last took focus.
        TBNotas.Tag = DscNota.Name   '  esta linha de instruo  importante
    End Sub

    Private Sub DscNota_TextChanged(sender As Object, e As EventArgs) Handles DscNota.TextChanged

        If Alterar And DscNota.Focused Then
            Aplicar.Enabled = True
            RegAlterado = True

            ' The edited text goes straight into the in-memory Nota whose CodIntNota equals the
            ' selected list item's Tag. Nothing is written if no item is selected or no note
            ' matches.
            If LVNotas.SelectedItems.Count Then
                Dim Nota As Nota = Notas.
                    FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
                If Nota IsNot Nothing Then Nota.TxtNota = DscNota.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' A single handler covers text, combo and image-location changes, so any of them enables
    ''' Aplicar while Alterar is set.
    ''' </summary>
    Private Sub DscObjecto_TextChanged(sender As Object, e As EventArgs) Handles DscObjecto.TextChanged, CartãoFrota.TextChanged, ValorCompra.TextChanged, RegGarantia.TextChanged,
        RegCompra.TextChanged, Figura.TextChanged, Ficheiro.TextChanged, ObsGarantia.TextChanged, ObsManutenção.TextChanged,
        HoraResponsável.TextChanged, FMD.TextChanged, ViaVerde.TextChanged, AnosVida.TextChanged, EstadoCalibração.SelectedIndexChanged, Imagem.LocationChanged

        If Alterar Then Aplicar.Enabled = True

    End Sub

    Private Sub ExcluirMenuItem_Click(sender As Object, e As EventArgs) Handles ExcluirMenuItem.Click

        ' The target is picked by focus; the MouseDown handlers below focus the clicked control so
        ' this test finds it. Clearing the image also clears its path in Figura.
        If Imagem.Focused Or Figura.Focused Then
            If (Imagem.Image IsNot Nothing Or Figura.Text <> "") AndAlso MsgBox(LoadString("F1739"), vbQuestion + vbYesNo + vbDefaultButton2, LoadString("F0020")) = vbYes Then
                Imagem.Image = Nothing
                Imagem.ImageLocation = ""
                Figura.Text = ""
                Aplicar.Enabled = True
            End If
        ElseIf Ficheiro.Focused AndAlso Ficheiro.Text <> "" AndAlso
            MsgBox(LoadString("F1740"), vbQuestion + vbYesNo + vbDefaultButton2, LoadString("F0020")) = vbYes Then
            Ficheiro.Text = ""
            Aplicar.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Access rules match IncluirNota_Click. In "Abrir" mode PAR001 and PAR019 must both be
    ''' granted; in "Incluir" or "Repetir" mode PAR001 and PAR018. With no active station,
    ''' ActivarPosto is called and AcessoOK stays False, so no note is removed on this click. Any
    ''' other Tag mode also removes nothing.
    ''' </summary>
    Private Sub ExcluirNota_Click(sender As Object, e As EventArgs) Handles ExcluirNota.Click, ExcluirNotaMenuItem.Click

        Dim LastItemIndex As Integer = 0
        Dim Nt As New Nota
        Dim AcessoOK As Boolean = False

        CarregarAcessos()

        If Tag.ToString.StartsWith("Abrir") Then
            If PostoActivo = True Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR019").ResAcesso Then
                        AcessoOK = True
                    Else
                        MsgBox(LoadString("F1114"), vbInformation, LoadString("F0020"))
                    End If
                Else
                    MsgBox(LoadString("F1114"), vbInformation, LoadString("F0020"))
                End If
            Else
                ActivarPosto()
            End If
        End If

        If Tag.ToString.StartsWith("Incluir") Or Tag.ToString.StartsWith("Repetir") Then
            If PostoActivo = True Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR018").ResAcesso Then
                        AcessoOK = True
                    Else
                        MsgBox(LoadString("F1114"), vbInformation, LoadString("F0020"))
                    End If
                Else
                    MsgBox(LoadString("F1114"), vbInformation, LoadString("F0020"))
                End If
            Else
                ActivarPosto()
            End If
        End If

        If AcessoOK = True Then

            With LVNotas
                If LVNotas.SelectedItems.Count Then
                    If MsgBox(LoadString("F4331"), vbQuestion + vbYesNo + vbDefaultButton2, LoadString("F0020")) = vbYes Then

                        Nt = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
                        If Nt IsNot Nothing Then

                            ' Notes with a negative CodIntNota are taken out of Notas. Any other
                            ' note stays in the list with CodIntNota set to 0.
                            If Nt.CodIntNota < 0 Then
                                Notas.Remove(Nt)
                            Else
                                Nt.CodIntNota = 0
                            End If

                            ' The index is read before the row is removed, so the row now at that
                            ' place can be selected next.
                            LastItemIndex = LVNotas.SelectedItems(0).Index
                            LVNotas.Items.RemoveAt(LastItemIndex)

                            If LVNotas.Items.Count Then
                                ' If the last row was removed, selection moves up one: removing
                                ' index 4 of 5 rows leaves 4 rows and selects index 3. An empty
                                ' list selects nothing.
                                If LVNotas.Items.Count <= LastItemIndex Then LastItemIndex = LVNotas.Items.Count - 1
                                LVNotas.Items.Item(LastItemIndex).Selected = True
                                LVNotas.Items.Item(LastItemIndex).Focused = True
                            End If

                            ' The list columns are resized after removal, and RegAlterado marks
                            ' the notes as changed.
                            Funções.RedimListView(LVNotas)
                            RegAlterado = True
                            Aplicar.Enabled = True
                        End If
                    End If
                Else
                    MsgBox(LoadString("F4328"), vbInformation, LoadString("F0020"))
                End If
            End With

        End If

    End Sub

    Private Sub Família_Click(sender As Object, e As EventArgs) Handles Família.Click

        SeleccionarFamilia()
        CodFamilia.Focus()

    End Sub

    Private Sub Ficheiro_MouseDown(sender As Object, e As MouseEventArgs) Handles Ficheiro.MouseDown

        ' The include item is enabled only when documents are copied and the documents folder
        ' exists. When copying is off, Enabled is left as it was.
        If Ficheiros.CopiarDocumentos Then IncluirMenuItem.Enabled = Directory.Exists(Ficheiros.PastaDocumentos)
        ' Focus is taken so IncluirMenuItem_Click and ExcluirMenuItem_Click know which attachment
        ' to act on.
        Ficheiro.Focus()

    End Sub

    Private Sub Figura_MouseDown(sender As Object, e As MouseEventArgs) Handles Figura.MouseDown

        If Ficheiros.CopiarImagens Then IncluirMenuItem.Enabled = Directory.Exists(Ficheiros.PastaImagens)
        Figura.Focus()

    End Sub

    Private Sub FMD_LostFocus(sender As Object, e As EventArgs) Handles FMD.LostFocus

        If FMD.Text = "" Then
            ' An empty field becomes zero formatted through ToDecimal, and numeric text is
            ' reformatted the same way. Non-numeric text is left unchanged.
            FMD.Text = CDbl(0).ToDecimal()
        ElseIf IsNumeric(FMD.Text) Then
            FMD.Text = CDbl(FMD.Text).ToDecimal()
        End If

    End Sub

    Private Sub Fornecedor_Click(sender As Object, e As EventArgs) Handles Fornecedor.Click

        SeleccionarFornecedor()
        CodFornecedor.Focus()

    End Sub

    Private Sub FornecedorGarantia_Click(sender As Object, e As EventArgs) Handles FornecedorGarantia.Click

        SeleccionarFornecedorGarantia()
        CodFornecedorGarantia.Focus()

    End Sub

    Private Sub FornecedorManutenção_Click(sender As Object, e As EventArgs) Handles FornecedorManutenção.Click

        SeleccionarFornecedorManutenção()
        CodFornecedorManutenção.Focus()

    End Sub

    Private Sub Imagem_MouseDown(sender As Object, e As MouseEventArgs) Handles Imagem.MouseDown

        If Ficheiros.CopiarImagens Then IncluirMenuItem.Enabled = Directory.Exists(Ficheiros.PastaImagens)
        Imagem.Focus()

    End Sub

    Private Sub Imagem_Paint(sender As Object, e As PaintEventArgs) Handles Imagem.Paint, DscTipoObjecto.Paint
        ' Width and height minus one keep the right and bottom edges of the border inside the
        ' control. sender is late-bound here.
        Dim rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rect)
    End Sub

    Private Sub IncluirMenuItem_Click(sender As Object, e As EventArgs) Handles IncluirMenuItem.Click

        ' This follows the same focus rule as ExcluirMenuItem_Click: the image or its path opens
        ' the figure picker, the file field opens the file picker.
        If Imagem.Focused Or Figura.Focused Then
            SeleccionarFigura()
        ElseIf Ficheiro.Focused Then
            SeleccionarFicheiro()
        End If

    End Sub

    Private Sub IncluirNota_Click(sender As Object, e As EventArgs) Handles IncluirNota.Click, IncluirNotaMenuItem.Click

        Dim AcessoOK As Boolean = False

        CarregarAcessos()

        If Tag.ToString.StartsWith("Abrir") Then
            If PostoActivo = True Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR019").ResAcesso Then
                        AcessoOK = True
                    Else
                        MsgBox(LoadString("F1114"), vbInformation, LoadString("F0020"))
                    End If
                Else
                    MsgBox(LoadString("F1114"), vbInformation, LoadString("F0020"))
                End If
            Else
                ActivarPosto()
            End If
        End If

        If Tag.ToString.StartsWith("Incluir") Or Tag.ToString.StartsWith("Repetir") Then
            If PostoActivo = True Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR018").ResAcesso Then
                        AcessoOK = True
                    Else
                        MsgBox(LoadString("F1114"), vbInformation, LoadString("F0020"))
                    End If
                Else
                    MsgBox(LoadString("F1114"), vbInformation, LoadString("F0020"))
                End If
            Else
                ActivarPosto()
            End If
        End If

        If AcessoOK Then
            ' The dialog opens with Tag "IncluirObjecto", and only an OK result enables Aplicar.
            ' The form is disposed after ShowDialog returns.
            Dim AbrirForm As New RegNota
            AbrirForm.Tag = "IncluirObjecto"
            AbrirForm.ShowDialog()
            If AbrirForm.DialogResult = Windows.Forms.DialogResult.OK Then
                Aplicar.Enabled = True
            End If
            AbrirForm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' One handler draws the same 1-pixel CadetBlue border around every listed label.
    ''' </summary>
    Private Sub LBCar01_Paint(sender As Object, e As PaintEventArgs) Handles LBCar06.Paint, LBCar36.Paint, LBCar37.Paint, LBCar35.Paint, LBCar34.Paint,
        LBCar33.Paint, LBCar32.Paint, LBCar31.Paint, LBCar30.Paint, LBCar29.Paint, LBCar28.Paint, LBCar27.Paint, LBCar26.Paint, LBCar25.Paint, LBCar24.Paint, LBCar23.Paint, LBCar22.Paint,
        LBCar21.Paint, LBCar20.Paint, LBCar19.Paint, LBCar18.Paint, LBCar17.Paint, LBCar16.Paint, LBCar15.Paint, LBCar14.Paint, LBCar13.Paint, LBCar12.Paint, LBCar11.Paint, LBCar10.Paint, LBCar09.Paint, LBCar08.Paint, LBCar07.Paint, LBCar05.Paint, LBCar04.Paint, LBCar03.Paint, LBCar02.Paint,
        LBCar01.Paint, LBCar39.Paint, LBCar38.Paint, LBCar40.Paint

        Dim rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rect)

    End Sub

    Private Sub LBIndisponibilidade_MouseDown(sender As Object, e As MouseEventArgs) Handles LBIndisponibilidade.MouseDown

        ' Only SeaGreen or Brown colours make the label clickable, and only with the left button
        ' while the form is in "Abrir" mode.
        If (LBIndisponibilidade.BackColor = Color.SeaGreen) Or (LBIndisponibilidade.BackColor = Color.Brown) Then
            If e.Button = Windows.Forms.MouseButtons.Left And Me.Tag.ToString.StartsWith("Abrir") Then
                Dim AbrirForm As New Tempos
                AbrirForm.Tag = "RegObjectoInd"
                ' The Tempos form gets the raw code in CodEntidade.Tag. Its visible text is the
                ' upper-cased code, plus " - " and the description when one exists.
                AbrirForm.CodEntidade.Tag = CodObjecto.Text

                If Not String.IsNullOrEmpty(DscObjecto.Text.Trim) Then
                    AbrirForm.CodEntidade.Text = CodObjecto.Text.Trim.ToUpper & " - " & DscObjecto.Text.Trim.ToUpper
                Else
                    AbrirForm.CodEntidade.Text = CodObjecto.Text.Trim.ToUpper
                End If
                AbrirForm.ShowDialog()
                Application.DoEvents()

                ' After the dialog closes, IndObjeto is read again from Objectos. A null value
                ' sets ObjectoInd to False, and an exception leaves ObjectoInd unchanged.
                Using DtSet As DataSet = BDSelect("SELECT IndObjeto FROM Objectos WHERE CodObjeto = '" & FixString(Objecto) & "'")
                    If DtSet.Tables.Count Then
                        If DtSet.Tables(0).Rows.Count Then
                            Try
                                ObjectoInd = If(Not DtSet.Tables(0).Rows(0).IsNull("IndObjeto"), DtSet.Tables(0).Rows(0).Item("IndObjeto"), False)
                            Catch ex As Exception
                            End Try

                        End If
                    End If
                    DtSet.Clear()
                End Using

                ' The state is rechecked with the value just read back.
                VerificarEstadoObjecto()
            End If
        End If

    End Sub

    Private Sub LBIndisponibilidade_MouseEnter(sender As Object, e As EventArgs) Handles LBIndisponibilidade.MouseEnter

        ' The hand cursor appears under the same colour and mode conditions as the click, and
        ' MouseLeave restores the default.
        If (LBIndisponibilidade.BackColor = Color.SeaGreen) Or (LBIndisponibilidade.BackColor = Color.Brown) Then
            If Me.Tag.ToString.StartsWith("Abrir") Then Cursor = Cursors.Hand
        End If

    End Sub

    Private Sub LBIndisponibilidade_MouseLeave(sender As Object, e As EventArgs) Handles LBIndisponibilidade.MouseLeave

        If (LBIndisponibilidade.BackColor = Color.SeaGreen) Or (LBIndisponibilidade.BackColor = Color.Brown) Then
            If Me.Tag.ToString.StartsWith("Abrir") Then Cursor = Cursors.Default
        End If

    End Sub

    Private Sub Local_Click(sender As Object, e As EventArgs) Handles Local.Click

        ' The location is picked first, and then focus returns to CodLocal.
        SeleccionarLocalizacao()
        CodLocal.Focus()

    End Sub

End Class
