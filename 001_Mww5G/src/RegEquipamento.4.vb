' Handles the input events of an equipment record form. Code boxes for supplier, location, system,
' object type, parent object, counter object and person in charge open a selector on F4. When they
' lose focus they keep their typed text in Tag and then call the matching Carregar routine. The
' object code box CodObjecto is mirrored into one of five CodObjectoNN boxes, chosen by the RBCod
' radio buttons; under RBCod01 its text is the object type code, a hyphen and a four-digit
' structure number. Most edits enable Aplicar only while Alterar is true, and notes are added to
' or removed from LVNotas and Notas after a permission check against Acessos.
Imports Mww5G.ObsaRen
Imports Mww5G.ObsaRen.Functions
Imports Mww5G.ObsaRen.ListViewExtensoes
Imports Mww5G.ObsaRen.Notas

Imports Mww5G.WinCtrl.UtilizadorControl

Partial Public Class RegEquipamento
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every code-box LostFocus handler below uses the same rule: Tag holds a prefix of the text
    ''' and is replaced only when the new text no longer starts with it. For example, Tag "12" with
    ''' text "123" keeps "12", while text "45" sets Tag to "45". Emptying the box clears Tag, and
    ''' the loader is called in every case, including an empty box.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(sender As Object, e As System.EventArgs) Handles CodFornecedor.LostFocus

        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        Else
            ' Tag is an Object, so this comparison is late bound, and a Tag of Nothing compares
            ' equal to the empty string. A box that never had a Tag therefore takes the Else
            ' branch and stores its full text.
            If CodFornecedor.Tag <> "" Then
                If CodFornecedor.Text.StartsWith(CodFornecedor.Tag) = False Then
                    CodFornecedor.Tag = CodFornecedor.Text
                End If
            Else
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        End If
        CarregarFornecedor()

    End Sub
    ''' <summary>
    ''' F4 opens the warranty supplier selector; other keys pass through untouched.
    ''' </summary>
    Private Sub CodFornecedorGarantia_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedorGarantia.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarFornecedorGarantia()
        End If
    End Sub
    ''' <summary>
    ''' Same prefix rule as CodFornecedor_LostFocus, applied to the warranty supplier code before
    ''' CarregarFornecedorGarantia runs.
    ''' </summary>
    Private Sub CodFornecedorGarantia_LostFocus(sender As Object, e As System.EventArgs) Handles CodFornecedorGarantia.LostFocus

        If CodFornecedorGarantia.Text = "" Then
            CodFornecedorGarantia.Tag = ""
        Else
            If CodFornecedorGarantia.Tag <> "" Then
                If CodFornecedorGarantia.Text.StartsWith(CodFornecedorGarantia.Tag) = False Then
                    CodFornecedorGarantia.Tag = CodFornecedorGarantia.Text
                End If
            Else
                CodFornecedorGarantia.Tag = CodFornecedorGarantia.Text
            End If
        End If
        CarregarFornecedorGarantia()

    End Sub
    ''' <summary>
    ''' F4 opens the maintenance supplier selector.
    ''' </summary>
    Private Sub CodFornecedorManutencao_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedorManutencao.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarFornecedorManutencaoo()
        End If
    End Sub
    ''' <summary>
    ''' Same prefix rule, applied to the maintenance supplier code before
    ''' CarregarFornecedorManutencao runs.
    ''' </summary>
    Private Sub CodFornecedorManutencao_LostFocus(sender As Object, e As System.EventArgs) Handles CodFornecedorManutencao.LostFocus

        If CodFornecedorManutencao.Text = "" Then
            CodFornecedorManutencao.Tag = ""
        Else
            If CodFornecedorManutencao.Tag <> "" Then
                If CodFornecedorManutencao.Text.StartsWith(CodFornecedorManutencao.Tag) = False Then
                    CodFornecedorManutencao.Tag = CodFornecedorManutencao.Text
                End If
            Else
                CodFornecedorManutencao.Tag = CodFornecedorManutencao.Text
            End If
        End If
        CarregarFornecedorManutencao()

    End Sub
    Private Sub CodLocal_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodLocal.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarLocalizacao()
        End If
    End Sub
    ''' <summary>
    ''' Typing a dot clears Tag, so the next LostFocus finds Tag empty and stores the whole text.
    ''' For example, with Tag "A", leaving with "A.2" after typing the dot sets Tag to "A.2" instead
    ''' of keeping "A".
    ''' </summary>
    Private Sub CodLocal_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodLocal.KeyPress

        If e.KeyChar = "." Then CodLocal.Tag = ""

    End Sub
    ''' <summary>
    ''' Same prefix rule, applied to the location code before CarregarLocalizacao runs.
    ''' </summary>
    Private Sub CodLocal_LostFocus(sender As Object, e As System.EventArgs) Handles CodLocal.LostFocus

        If CodLocal.Text = "" Then
            CodLocal.Tag = ""
        Else
            If CodLocal.Tag <> "" Then
                If CodLocal.Text.StartsWith(CodLocal.Tag) = False Then
                    CodLocal.Tag = CodLocal.Text
                End If
            Else
                CodLocal.Tag = CodLocal.Text
            End If
        End If
        CarregarLocalizacao()

    End Sub
    Private Sub CodObjContador_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodObjContador.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarObjectoContador()
        End If
    End Sub
    ''' <summary>
    ''' Same prefix rule, applied to the counter object code before CarregarObjectoContador runs.
    ''' </summary>
    Private Sub CodObjContador_LostFocus(sender As Object, e As System.EventArgs) Handles CodObjContador.LostFocus

        If CodObjContador.Text = "" Then
            CodObjContador.Tag = ""
        Else
            If CodObjContador.Tag <> "" Then
                If CodObjContador.Text.StartsWith(CodObjContador.Tag) = False Then
                    CodObjContador.Tag = CodObjContador.Text
                End If
            Else
                CodObjContador.Tag = CodObjContador.Text
            End If
        End If
        CarregarObjectoContador()

    End Sub
    ''' <summary>
    ''' The Delete key produces no KeyPress character, so the guard in CodObjecto_KeyPress never
    ''' sees it. Under automatic numbering (RBCod01) it is swallowed here instead, which keeps it
    ''' from removing the type prefix or the separator.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown

        If e.KeyCode = Keys.Delete Then
            If RBCod01.Checked Then
                e.Handled = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Under RBCod01 the text has the form type code, hyphen, number. lPos is the index just after
    ''' the hyphen, or 0 when there is no type code. With other radio buttons checked, keys pass
    ''' through unchanged.
    ''' </summary>
    Private Sub CodObjecto_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodObjecto.KeyPress

        Dim lPos As Integer

        lPos = 0
        ' The length cap counts from lPos. With type code "BOM" the text stops growing at 8
        ' characters, as in "BOM-0012"; with no type code it stops at 4. Backspace is still
        ' allowed at the cap.
        If RBCod01.Checked Then

            If RegTipoObjecto.CodTipoObjecto <> "" Then
                ' Se existir Tipo de objecto então prefixar este
                lPos = RegTipoObjecto.CodTipoObjecto.Length + 1
                ' SelectionStart is the caret before the key is applied. With "BOM", lPos is 4: a
                ' backspace at 4 would delete the hyphen and is blanked, and any key with the
                ' caret at 0 to 3 is blanked.
                If Me.CodObjecto.SelectionStart = lPos And e.KeyChar = ChrW(8) Then
                    ' Se cursor na primeira casa decimal, não pode apagar o separador
                    e.KeyChar = ""
                ElseIf Me.CodObjecto.SelectionStart < lPos Then
                    ' Se cursor não pode estar a wscrever antes da primeira casa decimal
                    e.KeyChar = ""
                End If
            End If

            ' Número de Objecto com máximo de 4 posições para o registo
            If Me.CodObjecto.Text.Length >= lPos + 4 And e.KeyChar <> ChrW(8) Then e.KeyChar = ""
            ' Substituir caracteres não permitidos
            e.KeyChar = ValidarNumeroInteiro(e.KeyChar)

        End If

    End Sub
    ''' <summary>
    ''' On leaving the box under RBCod01 with a type code, the code is rebuilt from CodEstrutura
    ''' rather than from the typed text. A numeric "12" is padded to "0012", giving "BOM-0012". A
    ''' non-numeric CodEstrutura is used as it stands, and without a type code nothing is rewritten.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(sender As Object, e As System.EventArgs) Handles CodObjecto.LostFocus

        If RBCod01.Checked Then
            ' Número automático
            If RegTipoObjecto.CodTipoObjecto <> "" Then
                ' Prefixar código da Tipo de objecto
                If IsNumeric(CodEstrutura.Text) Then CodEstrutura.Text = CInt(CodEstrutura.Text).ToString("0000")
                ' CodObjecto01 gets the same rebuilt value. CodObjecto is not focused at this
                ' point, so its TextChanged handler does not copy it again.
                CodObjecto.Text = RegTipoObjecto.CodTipoObjecto & "-" & CodEstrutura.Text
                CodObjecto01.Text = RegTipoObjecto.CodTipoObjecto & "-" & CodEstrutura.Text
            End If
        End If

    End Sub
    ''' <summary>
    ''' Copying only while CodObjecto has focus prevents a loop. When a CodObjectoNN box writes into
    ''' CodObjecto, this handler runs again, but CodObjecto is unfocused, so nothing is written
    ''' back. The same test keeps text loaded by code from enabling Aplicar.
    ''' </summary>
    Private Sub CodObjecto_TextChanged(sender As Object, e As System.EventArgs) Handles CodObjecto.TextChanged

        If Alterar And CodObjecto.Focused Then

            Aplicar.Enabled = True
            ' Only the box for the checked radio button is updated. Under RBCod01, CodEstrutura
            ' also receives the number part.
            If RBCod01.Checked Then
                CodObjecto01.Text = CodObjecto.Text

                If RegTipoObjecto.CodTipoObjecto <> "" Then
                    ' The key filter keeps the type code and separator at the start of the text,
                    ' so the part after them is the structure number copied to CodEstrutura. A cut
                    ' or paste can leave no more than the type code; the number is then empty.
                    CodEstrutura.Text = If(CodObjecto.Text.Length > RegTipoObjecto.CodTipoObjecto.Length, CodObjecto.Text.Substring(RegTipoObjecto.CodTipoObjecto.Length + 1), "")
                Else
                    ' With no type code there is no enforced prefix, so the whole text is the
                    ' structure number.
                    CodEstrutura.Text = CodObjecto.Text
                End If
            ElseIf RBCod02.Checked Then
                CodObjecto02.Text = CodObjecto.Text
            ElseIf RBCod03.Checked Then
                CodObjecto03.Text = CodObjecto.Text
            ElseIf RBCod04.Checked Then
                CodObjecto04.Text = CodObjecto.Text
            ElseIf RBCod05.Checked Then
                CodObjecto05.Text = CodObjecto.Text
            End If

        End If

    End Sub
    ''' <summary>
    ''' Text edited in CodObjecto02 reaches CodObjecto only while this box has focus and RBCod02 is
    ''' checked. Aplicar is enabled for any change while Alterar is true, focused or not. The
    ''' handlers for boxes 03 to 05 follow the same rule.
    ''' </summary>
    Private Sub CodObjecto02_TextChanged(sender As Object, e As System.EventArgs) Handles CodObjecto02.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodObjecto02.Focused And RBCod02.Checked Then CodObjecto.Text = CodObjecto02.Text
        End If
    End Sub
    Private Sub CodObjecto03_TextChanged(sender As Object, e As System.EventArgs) Handles CodObjecto03.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodObjecto03.Focused And RBCod03.Checked Then CodObjecto.Text = CodObjecto03.Text
        End If
    End Sub
    Private Sub CodObjecto04_TextChanged(sender As Object, e As System.EventArgs) Handles CodObjecto04.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodObjecto04.Focused And RBCod04.Checked Then CodObjecto.Text = CodObjecto04.Text
        End If
    End Sub
    Private Sub CodObjecto05_TextChanged(sender As Object, e As System.EventArgs) Handles CodObjecto05.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodObjecto05.Focused And RBCod05.Checked Then CodObjecto.Text = CodObjecto05.Text
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the parent object selector.
    ''' </summary>
    Private Sub CodPai_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodPai.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarObjectoPai()
        End If
    End Sub
    ''' <summary>
    ''' Same prefix rule, applied to the parent object code before CarregarObjectoPai runs.
    ''' </summary>
    Private Sub CodPai_LostFocus(sender As Object, e As System.EventArgs) Handles CodPai.LostFocus

        If CodPai.Text = "" Then
            CodPai.Tag = ""
        Else
            If CodPai.Tag <> "" Then
                If CodPai.Text.StartsWith(CodPai.Tag) = False Then
                    CodPai.Tag = CodPai.Text
                End If
            Else
                CodPai.Tag = CodPai.Text
            End If
        End If
        CarregarObjectoPai()

    End Sub
    ''' <summary>
    ''' F4 opens the selector for the person in charge.
    ''' </summary>
    Private Sub CodResponsavel_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodResponsavel.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarResponsavel()
        End If
    End Sub
    ''' <summary>
    ''' Same prefix rule, applied before CarregarResponsavel runs.
    ''' </summary>
    Private Sub CodResponsavel_LostFocus(sender As Object, e As System.EventArgs) Handles CodResponsavel.LostFocus

        If CodResponsavel.Text = "" Then
            CodResponsavel.Tag = ""
        Else
            If CodResponsavel.Tag <> "" Then
                If CodResponsavel.Text.StartsWith(CodResponsavel.Tag) = False Then
                    CodResponsavel.Tag = CodResponsavel.Text
                End If
            Else
                CodResponsavel.Tag = CodResponsavel.Text
            End If
        End If
        CarregarResponsavel()

    End Sub
    Private Sub CodSistema_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodSistema.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarSistema()
        End If
    End Sub
    ''' <summary>
    ''' Same dot rule as CodLocal_KeyPress: a dot clears Tag so the next LostFocus stores the full
    ''' system code.
    ''' </summary>
    Private Sub CodSistema_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodSistema.KeyPress

        If e.KeyChar = "." Then CodSistema.Tag = ""

    End Sub
    ''' <summary>
    ''' Same prefix rule, applied to the system code before CarregarSistema runs.
    ''' </summary>
    Private Sub CodSistema_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodSistema.LostFocus

        If CodSistema.Text = "" Then
            CodSistema.Tag = ""
        Else
            If CodSistema.Tag <> "" Then
                If CodSistema.Text.StartsWith(CodSistema.Tag) = False Then
                    CodSistema.Tag = CodSistema.Text
                End If
            Else
                CodSistema.Tag = CodSistema.Text
            End If
        End If
        CarregarSistema()

    End Sub
    Private Sub CodTipoObjecto_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodTipoObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarTipoObjecto()
        End If
    End Sub
    ''' <summary>
    ''' Same prefix rule, applied to the object type code before CarregarTipoObjecto runs.
    ''' </summary>
    Private Sub CodTipoObjecto_LostFocus(sender As Object, e As System.EventArgs) Handles CodTipoObjecto.LostFocus

        If CodTipoObjecto.Text = "" Then
            CodTipoObjecto.Tag = ""
        Else
            If CodTipoObjecto.Tag <> "" Then
                If CodTipoObjecto.Text.StartsWith(CodTipoObjecto.Tag) = False Then
                    CodTipoObjecto.Tag = CodTipoObjecto.Text
                End If
            Else
                CodTipoObjecto.Tag = CodTipoObjecto.Text
            End If
        End If
        CarregarTipoObjecto()

    End Sub
    Private Sub Combustivel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combustivel.Click

        ' Seleccionar Tipo de combústivel
        SeleccionarCombustivel()
        ' Focus returns to the fuel code box after the selector closes.
        CodCombustivel.Focus()

    End Sub
    ''' <summary>
    ''' One parameterless handler serves six date controls. It only enables Aplicar and performs no
    ''' date check.
    ''' </summary>
    Private Sub DataCompra_DateValueChanged() Handles DataEstadoObjecto.DateValueChanged, DataGarantia.DateValueChanged, DataCompra.DateValueChanged, DataResponsavel.DateValueChanged, DataContrato.DateValueChanged, DataValidadeContrato.DateValueChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub
    Private Sub DataCompra_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCompra.LostFocus
        ' Runs each time the purchase date control is left, whether or not the date changed.
        CalcularValorActual()
    End Sub
    Private Sub DataGarantia_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGarantia.LostFocus
        ' The warranty date is checked each time its control is left.
        VerificarDataGarantia()
    End Sub
    Private Sub DataValidadeContrato_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataValidadeContrato.LostFocus
        ' The contract validity date is checked through VerificarDataManutencao when its control
        ' is left.
        VerificarDataManutencao()
    End Sub
    Private Sub DscNota_GotFocus(sender As Object, e As System.EventArgs) Handles DscNota.GotFocus
        ' SCNotas.Tag records, by control Name, which of DscNota or LVNotas last got focus.
        SCNotas.Tag = DscNota.Name
    End Sub
    Private Sub LVNotas_GotFocus(sender As Object, e As System.EventArgs) Handles LVNotas.GotFocus
        SCNotas.Tag = LVNotas.Name
    End Sub
    Private Sub DscNota_TextChanged(sender As Object, e As System.EventArgs) Handles DscNota.TextChanged
        ' Typed text is written straight into the Nota whose CodIntNota equals the Tag of the
        ' first selected list item, and the record is marked changed. Nothing is written when
        ' there is no selection or no Nota matches. The focus test keeps text placed in DscNota by
        ' code from counting as an edit.
        If Alterar And DscNota.Focused Then
            Aplicar.Enabled = True
            RegAlterado = True
            If LVNotas.SelectedItems.Count <> 0 Then
                Dim X As Nota = Notas.FirstOrDefault(Function(N) N.CodIntNota = LVNotas.SelectedItems(0).Tag)
                If X IsNot Nothing Then X.TxtNota = DscNota.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' One handler serves many text fields and also Imagem's LocationChanged event. It only enables
    ''' Aplicar.
    ''' </summary>
    Private Sub DscObjecto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DscObjecto.TextChanged, HoraResponsavel.TextChanged, AnosVida.TextChanged, ValorCompra.TextChanged, RegCompra.TextChanged, Imagem.LocationChanged, Figura.TextChanged, Ficheiro.TextChanged, FMD.TextChanged, RegGarantia.TextChanged, ObsGarantia.TextChanged, ObsManutencao.TextChanged, ViaVerde.TextChanged, CartaoFrota.TextChanged

        ' Se alterar texto do objecto o botão aplicar fica disponível
        If Alterar Then Aplicar.Enabled = True

    End Sub

    ''' <summary>
    ''' Permission gate. CarregarAcessos refreshes Acessos first. A form Tag starting with "Abrir"
    ''' needs PAR001 and PAR019 both granted; "Incluir" or "Repetir" needs PAR001 and PAR018. A
    ''' denial shows message F1114. An inactive workstation calls ActivarPosto and leaves
    ''' RespAcessos False, so that click does nothing further; any other Tag also leaves it False.
    ''' </summary>
    Private Sub ExcluirNota_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirNota.Click, CMNotasExcluir.Click

        Dim ObjEx As New Nota
        Dim RespAcessos As Boolean = False, Resp As MsgBoxResult

        ' Reler os acessos actuais do Utilizador
        CarregarAcessos()

        If Tag.ToString.StartsWith("Abrir") Then

            ' Consultar acessos do utilizador para este definição
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR019").ResAcesso Then
                        RespAcessos = True
                        ' The jump lands on the Incluir/Repetir test, which an "Abrir" Tag fails.
                        ' Control therefore falls through to Tratar_Resposta with RespAcessos
                        ' True.
                        GoTo Tratar_Operacao
                    End If
                End If
                MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
            Else
                ActivarPosto()
            End If

        End If
Tratar_Operacao:
        If Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag.ToString.StartsWith("Repetir") Then

            ' Consultar acessos do utilizador para este definição
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR018").ResAcesso Then
                        RespAcessos = True
                        GoTo Tratar_Resposta
                    End If
                End If
                MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
            Else
                ActivarPosto()
            End If

        End If
Tratar_Resposta:
        If RespAcessos = True Then

            ' Deletion needs a selected note and a Yes to message F4331, where No is the default
            ' button. Without a selection, message F4328 is shown instead.
            If LVNotas.SelectedItems.Count > 0 Then
                ' Confirmar operação de eliminação
                Resp = MsgBox(LoadString("F4331"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, LoadString("F0020"))
                If Resp = MsgBoxResult.Yes Then
                    ObjEx = Notas.FirstOrDefault(Function(N) N.CodIntNota = LVNotas.SelectedItems(0).Tag)
                    If ObjEx IsNot Nothing Then

                        ' Para apagar na BD colocar o objecto Nota na lista de eliminação
                        If ObjEx.CodIntNota < 0 Then
                            ' A note with a negative CodIntNota is taken out of Notas altogether.
                            ' Any other note stays in Notas with its code set to 0, so it is still
                            ' present for the database deletion step.
                            Notas.Remove(ObjEx)
                        Else
                            ObjEx.CodIntNota = 0
                        End If

                        ' Selection moves to the item that took the removed one's place, or to the
                        ' new last item. For example, removing index 2 of three items leaves two,
                        ' so index 1 is selected; removing the only item leaves nothing selected.
                        Dim ItemIndex As Integer = LVNotas.SelectedItems(0).Index
                        LVNotas.Items.RemoveAt(ItemIndex)
                        If LVNotas.Items.Count <> 0 Then
                            If LVNotas.Items.Count <= ItemIndex Then
                                ItemIndex = LVNotas.Items.Count - 1
                            End If
                            LVNotas.Items(ItemIndex).Selected = True
                            LVNotas.Items(ItemIndex).Focused = True
                        End If
                        RedimListView(LVNotas)

                        ' The record is marked changed only after a note was actually removed.
                        RegAlterado = True
                        Aplicar.Enabled = True
                    End If
                End If
            Else

                MsgBox(LoadString("F4328"), MsgBoxStyle.Information, LoadString("F0020"))

            End If

        End If

    End Sub
    Private Sub Familia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Familia.Click

        ' Seleccionar Familia
        SeleccionarFamilia()
        CodFamilia.Focus()

    End Sub
    ''' <summary>
    ''' The include menu item is enabled only when document copying is allowed and PastaDocumentos
    ''' exists. When copying is off, its Enabled state is left as it was. Any mouse button gives
    ''' Ficheiro focus.
    ''' </summary>
    Private Sub Ficheiro_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ficheiro.MouseDown

        ' Verificar se permitido importar documentos
        If Ficheiros.CopiarDocumentos Then
            CMImagemIncluir.Enabled = System.IO.Directory.Exists(Ficheiros.PastaDocumentos)
        End If
        ' Colocar Focus no ficheiro
        Me.Ficheiro.Focus()

    End Sub
    ''' <summary>
    ''' Same check as Ficheiro_MouseDown, but against image copying and PastaImagens. It drives the
    ''' same CMImagemIncluir item.
    ''' </summary>
    Private Sub Figura_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Figura.MouseDown

        ' Verificar se permitido importar imagem
        If Ficheiros.CopiarImagens Then
            CMImagemIncluir.Enabled = System.IO.Directory.Exists(Ficheiros.PastaImagens)
        End If
        ' Colocar Focus na figura
        Me.Figura.Focus()

    End Sub
    ''' <summary>
    ''' An empty FMD becomes 0 passed through ToDecimal, and numeric text is reformatted the same
    ''' way. Any other text is left as typed.
    ''' </summary>
    Private Sub FMD_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMD.LostFocus

        If FMD.Text = "" Then
            FMD.Text = CDbl(0).ToDecimal
        ElseIf IsNumeric(FMD.Text) Then
            FMD.Text = CDbl(FMD.Text).ToDecimal
        End If

    End Sub
    Private Sub Fornecedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fornecedor.Click

        ' Seleccionar Fornecedor
        SeleccionarFornecedor()
        ' Focus returns to the supplier code box, so leaving it later runs CodFornecedor_LostFocus
        ' and its loader.
        CodFornecedor.Focus()

    End Sub
    Private Sub FornecedorGarantia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FornecedorGarantia.Click

        ' Seleccionar Fornecedor da garantia
        SeleccionarFornecedorGarantia()
        ' Focus returns to the warranty supplier box, whose LostFocus handler loads the chosen
        ' supplier when the box is left.
        CodFornecedorGarantia.Focus()

    End Sub
    Private Sub FornecedorManutencao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FornecedorManutencao.Click

        ' Seleccionar Fornecedor da manutenção
        SeleccionarFornecedorManutencaoo()
        ' Focus returns to the maintenance supplier box for the same reason.
        CodFornecedorManutencao.Focus()

    End Sub
    Private Sub Imagem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Imagem.MouseDown

        ' Verificar se permitido importar imagem
        If Ficheiros.CopiarImagens Then
            ' Same check as Figura_MouseDown, applied to the Imagem control.
            CMImagemIncluir.Enabled = System.IO.Directory.Exists(Ficheiros.PastaImagens)
        End If
        ' Colocar Focus na figura
        Me.Imagem.Focus()

    End Sub

    ''' <summary>
    ''' Uses the same permission gate as ExcluirNota_Click. When access is granted, RegNota opens
    ''' modally with Tag "IncluirObjecto", and an OK result only enables Aplicar. The dialog is
    ''' disposed afterwards because a form shown with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub IncluirNota_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirNota.Click, CMNotasIncluir.Click

        Dim RespAcessos As Boolean = False

        ' Reler os acessos actuais do Utilizador
        CarregarAcessos()

        If Tag.ToString.StartsWith("Abrir") Then

            ' Consultar acessos do utilizador para este definição
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR019").ResAcesso Then
                        RespAcessos = True
                        GoTo Tratar_Operacao
                    End If
                End If
                MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
            Else
                ActivarPosto()
            End If

        End If
Tratar_Operacao:
        If Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag.ToString.StartsWith("Repetir") Then

            ' Consultar acessos do utilizador para este definição
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR018").ResAcesso Then
                        RespAcessos = True
                        GoTo Tratar_Resposta
                    End If
                End If
                MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
            Else
                ActivarPosto()
            End If

        End If
Tratar_Resposta:
        If RespAcessos Then
            Dim newRegNota As New RegNota With {.Tag = "IncluirObjecto"}
            If newRegNota.ShowDialog = DialogResult.OK Then
                Me.Aplicar.Enabled = True
            End If
            newRegNota.Dispose()
        End If

    End Sub
    Private Sub LBCaracteristicas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBCaracteristicas.MouseUp
        ' Tab labels act as buttons: releasing the left button selects the tab named by the
        ' string, and other buttons are ignored.
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarTabulador("Caracteristicas")
    End Sub
    Private Sub LBDadosOperacionais_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBDadosOperacionais.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarTabulador("DadosOperacionais")
    End Sub
    Private Sub LBFigura_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBFigura.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarTabulador("Figura")
    End Sub
    ''' <summary>
    ''' Hover highlight shared by the six tab labels. The CType assumes every sender is a Label.
    ''' </summary>
    Private Sub LBIdentificacao_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBFigura.MouseEnter, LBCaracteristicas.MouseEnter, LBDadosOperacionais.MouseEnter, LBInfoComplementares.MouseEnter, LBNotas.MouseEnter, LBIdentificacao.MouseEnter
        CType(sender, Label).BackColor = Color.Silver
    End Sub
    Private Sub LBIdentificacao_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBFigura.MouseLeave, LBCaracteristicas.MouseLeave, LBDadosOperacionais.MouseLeave, LBInfoComplementares.MouseLeave, LBNotas.MouseLeave, LBIdentificacao.MouseLeave
        ' Restores the default control colour when the pointer leaves a tab label.
        CType(sender, Label).BackColor = SystemColors.Control
    End Sub
    Private Sub LBIdentificacao_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBIdentificacao.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarTabulador("Identificacao")
    End Sub
    Private Sub LBInfoComplementares_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBInfoComplementares.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarTabulador("InfoComplementares")
    End Sub
    Private Sub LBNotas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBNotas.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarTabulador("Notas")
    End Sub
    Private Sub Local_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Local.Click

        ' Seleccionar localização
        SeleccionarLocalizacao()
        ' Focus returns to the location code box, so leaving it runs CodLocal_LostFocus.
        CodLocal.Focus()

    End Sub
    ''' <summary>
    ''' Clicking the column already sorted flips the direction; clicking another column makes it the
    ''' sort key, starting ascending. CSNotas keeps the column and order between clicks.
    ''' </summary>
    Private Sub LVNotas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVNotas.ColumnClick

        If e.Column = CSNotas.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (CSNotas.Order = SortOrder.Ascending) Then
                CSNotas.Order = SortOrder.Descending
            Else
                CSNotas.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to
            ' ascending.
            CSNotas.SortColumn = e.Column
            CSNotas.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.LVNotas.ListViewItemSorter = CSNotas
        Me.LVNotas.Sort()

    End Sub
    Private Sub LVNotas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVNotas.DoubleClick

        ' A double-click with no item selected is ignored.
        If LVNotas.SelectedItems.Count <> 0 Then

            ' Edita a nota seleccionada
            AbrirNotaObjecto()

        End If

    End Sub
End Class
