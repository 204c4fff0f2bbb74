' Holds the helper routines of the cost-document form. One repeats an "other" cost line into a new
' RegOutro dialog pre-filled from the header. Others pick an order, supplier or document type
' through the shared selection dialogs on Principal. Two validate the header and an order link.
' The last two match control states to the archived flag and the fixed-value checkbox. They share
' form state such as RegAlterado, DocArquivado, the CodEncomenda list and CodIntDocCusto, and
' ValidarDados sets CodDocCusto only after every check passes.
Option Strict Off
Option Explicit On

Imports ObsaRen
Imports ObsaRen.Encomendas

Partial Public Class RegDocCusto
    Inherits System.Windows.Forms.Form

    '= INICIO DEFINIÇÃO VARIAVEIS ==========================================

    '= FIM DEFINIÇÃO VARIAVEIS =============================================

    '= INICIO FUNÇÕES DO PROGRAMA ==========================================
    Public Sub RepetirRegOutros()
        ' Without a selected line the user gets the F0093 message and nothing else happens.
        If LVDocCusto.SelectedItems.Count <> 0 Then

            ' Only list items whose Tag begins with "O" can be repeated; any other selected item
            ' gets the F2963 message.
            If LVDocCusto.SelectedItems(0).Tag.ToString.StartsWith("O") Then

                Dim RegRepetirOutro = New RegOutro With {
                    .Tag = "RepetirDocItemCusto",
                    .CodIntDocCusto = CodIntDocCusto,
                    .CodIntEncomenda = -1
                }
                ' Header values are copied into the dialog so the new line starts from the
                ' document's type, reference, description, supplier and both references; the
                ' header description fills both DscDocCusto and DscRegisto.
                RegRepetirOutro.CodDocCusto.Tag = CodTipoDocumento.Tag
                RegRepetirOutro.CodDocCusto.Text = CodTipoDocumento.Text
                RegRepetirOutro.RefDocumento.Text = RefDocumento.Text
                RegRepetirOutro.DscDocCusto.Text = DscDocumento.Text
                RegRepetirOutro.DscRegisto.Text = DscDocumento.Text
                RegRepetirOutro.CodFornecedor.Tag = CodFornecedor.Tag
                RegRepetirOutro.CodFornecedor.Text = CodFornecedor.Text
                RegRepetirOutro.Ref01.Text = Ref01.Text
                RegRepetirOutro.Ref02.Text = Ref02.Text
                RegRepetirOutro.ShowDialog()
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here explicitly.
                RegRepetirOutro.Dispose()

                ' When RegAlterado is True after the dialog closes, Apply is enabled and the
                ' document total is recomputed; resetting the flag keeps the next repeat from
                ' reacting to this one.
                If RegAlterado Then
                    Aplicar.Enabled = True
                    ActualizarValorDocumentoCusto()
                    RegAlterado = False
                End If

                LVDocCusto.Select()
                LVDocCusto.Focus()

            Else
                MsgBox(Funções.LoadString("F2963"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

        Else
            MsgBox(Funções.LoadString("F0093"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Public Sub SeleccionarEncomenda()
        ' The routine stops at once when VerificarAcesso returns False for ENC007.
        If Not Funções.VerificarAcesso(Principal.Utilizador, "ENC007", True) Then Exit Sub

        With Principal.SelEncomendas
            ' The order picker is filtered by the current supplier, or gets an empty code when the
            ' document has none, and lists emitted orders that are not finished.
            .CodigoFornecedor = If(Not String.IsNullOrEmpty(CodFornecedor.Tag), CodFornecedor.Tag, "")
            .EncEmitidas = True
            .EncTerminadas = False
            If .ShowDialog = DialogResult.OK Then

                ' The combo is one position ahead of the CodEncomenda list, so list index n maps
                ' to SelectedIndex n+1; an order at list index 2 selects combo entry 3.
                If CodEncomenda.IndexOf(.LVParam.SelectedItems(0).Text) <> -1 Then
                    CBEncomenda.SelectedIndex = CodEncomenda.IndexOf(.LVParam.SelectedItems(0).Text) + 1

                ElseIf Not DocArquivado Then
                    ' A new order is added and loaded only for a document that is not archived;
                    ' for an archived one an unknown order is ignored.
                    CodEncomenda.Add(.LVParam.SelectedItems(0).Text)
                    CarregarEncomenda(.LVParam.SelectedItems(0).Text)

                    ' The lookup is repeated after CarregarEncomenda, and the combo moves only
                    ' when the code is found in the list.
                    If CodEncomenda.IndexOf(.LVParam.SelectedItems(0).Text) <> -1 Then
                        CBEncomenda.SelectedIndex = CodEncomenda.IndexOf(.LVParam.SelectedItems(0).Text) + 1
                    End If
                End If
            End If
        End With
    End Sub

    Public Sub SeleccionarFornecedor()
        With Principal.SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False
            ' The current supplier is preselected in the picker when one is set.
            If CodFornecedor.Tag <> "" Then .Item = CodFornecedor.Tag
            If .ShowDialog = DialogResult.OK Then
                ' The chosen code from the first selected row is stored in the Tag, and
                ' CarregarFornecedor fills the rest from it.
                CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                CarregarFornecedor()
            End If
        End With
    End Sub

    Public Sub SeleccionarTipoDocumento()
        With Principal.SelTiposDocumentos
            .Parametrização = False
            .MultiTiposDocumentos = False
            If CodTipoDocumento.Tag <> "" Then .Item = CodTipoDocumento.Tag
            If .ShowDialog = DialogResult.OK Then
                ' As with the supplier, only the code goes into the Tag, and CarregarTipoDocumento
                ' loads the rest.
                CodTipoDocumento.Tag = .LVParam.SelectedItems(0).Text
                CarregarTipoDocumento()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which shows its message, focuses
    ''' the offending field and returns False.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        'verifica se existe moedas definidas
        If Principal.MoedaGlobal = "" Then
            MsgBox(Funções.LoadString("F4242"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodTipoDocumento.Focus()
            Return False
        ElseIf CodTipoDocumento.Text.Trim = String.Empty Or CodTipoDocumento.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0131"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodTipoDocumento.Focus()
            Return False
        ElseIf RefDocumento.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0132"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            RefDocumento.Focus()
            Return False
        ElseIf Data.DateValue = String.Empty Then
            MsgBox(Funções.LoadString("F0133"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf Not IsDate(Data.DateValue) Then
            MsgBox(Funções.LoadString("F0152"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf DscDocumento.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1297"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscDocumento.Focus()
            Return False
        End If

        ' The three amount fields are checked only when the fixed-value box is ticked, since
        ' otherwise they are read-only.
        If CBValorFixo.Checked Then
            If Valor.Text.Trim = String.Empty Then
                MsgBox(Funções.LoadString("F0153"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Valor.Focus()
                Return False
            ElseIf Not IsNumeric(Valor.Text) Then
                MsgBox(Funções.LoadString("F0154"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Valor.Focus()
                Return False
            ElseIf ValorIVA.Text.Trim = String.Empty Then
                MsgBox(Funções.LoadString("F0155"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                ValorIVA.Focus()
                Return False
            ElseIf Not IsNumeric(ValorIVA.Text) Then
                MsgBox(Funções.LoadString("F0156"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                ValorIVA.Focus()
                Return False
            ElseIf ValorTotal.Text.Trim = String.Empty Then
                MsgBox(Funções.LoadString("F0157"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                ValorTotal.Focus()
                Return False
            ElseIf Not IsNumeric(ValorTotal.Text) Then
                MsgBox(Funções.LoadString("F0158"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                ValorTotal.Focus()
                Return False
            End If
        End If

        ' This looks for an existing cost record with the same type, reference and supplier. With
        ' no supplier, it matches rows whose CodForNcd is NULL or empty.
        Dim Sql As String = "SELECT CodGastos FROM Gastos " &
                            "WHERE CodTipMov = '" & Funções.FixString(CodTipoDocumento.Tag) & "' " &
                            "AND CodRefere = '" & Funções.FixString(RefDocumento.Text) & "' " &
                            If(String.IsNullOrEmpty(CodFornecedor.Tag), "AND (CodForNcd IS NULL OR CodForNcd = '')", "AND CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "'")
        Using DtSet As DataSet = Funções.BDSelect(Sql)
            If DtSet.Tables.Count <> 0 Then
                If DtSet.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not DtSet.Tables(0).Rows(0).IsNull("CodGastos") Then
                            ' A match with the same key as this document is the record being
                            ' edited. A different key is a duplicate: editing 12 and finding 12
                            ' passes, but finding 15 shows F0159.
                            If CodIntDocCusto <> DtSet.Tables(0).Rows(0)("CodGastos") Then
                                MsgBox(Funções.LoadString("F0159"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                DtSet.Clear()
                                RefDocumento.Focus()
                                Return False
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If

            DtSet.Clear()
        End Using

        'actualiza registo do documento de custo
        CodDocCusto = CodTipoDocumento.Tag & "-" & RefDocumento.Text
        Return True
    End Function

    ''' <summary>
    ''' This checks the date, the order state and the supplier match, then refuses the link when
    ''' stock calculation rows already use this document.
    ''' </summary>
    Public Function ValidarDadosEncomenda() As Boolean
        Dim Sql As String = String.Empty

        If String.IsNullOrEmpty(Data.DateValue) Then
            MsgBox(Funções.LoadString("F0133"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False

        ElseIf Not IsDate(Data.DateValue) Then
            MsgBox(Funções.LoadString("F0152"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False

        ElseIf RegEncomenda.EstEncomenda = "ENC" Or RegEncomenda.EstEncomenda = "REC" Then
            MsgBox(Funções.LoadString("F2794"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Return False

        ElseIf Not String.IsNullOrEmpty(CodFornecedor.Tag) AndAlso CodFornecedor.Tag.ToString <> RegEncomenda.CodFornecedor Then
            MsgBox(Funções.LoadString("F3634") & If(RegEncomenda.CodFornecedor <> "", Environment.NewLine & Environment.NewLine & " - " & RegEncomenda.CodFornecedor & " - " & RegEncomenda.NomeFornecedor.ToUpper, ""), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Return False
        End If

        ' The boolean literal depends on the engine: True for JET and 1 for SQL. Any other engine
        ' leaves the extra filter empty.
        If Propriedades.MotorBD = "JET" Then
            Sql = "AND Cadap.FlgArmaze = True AND Movimentos.CodMovMto = 'S' AND Movimentos.FlgCnsLid = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            Sql = "AND Cadap.FlgArmaze = 1 AND Movimentos.CodMovMto = 'S' AND Movimentos.FlgCnsLid = 1 "
        End If

        ' This selects Cadap rows tied to this document through CodGastos, joined to their last
        ' movement. The filter keeps stored items with an 'S' movement where FlgCnsLid is set.
        Sql = "SELECT Movimentos.UltMovMto " &
              "FROM (Cadap LEFT JOIN Movimentos ON Cadap.UltAptReg = Movimentos.UltAptReg) " &
              "WHERE Cadap.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "' " &
              Sql

        Using DtSet As DataSet = Funções.BDSelect(Sql)
            'se não existe o documento na tabela de gastos é normal que não exista na tabela de apuramento
            If DtSet.Tables.Count <> 0 Then
                ' Even one such row blocks the link.
                If DtSet.Tables(0).Rows.Count <> 0 Then
                    'só pode existir valor na encomenda, ou documento de custo, quando existe uma unica posição do stock para o qual aquele valor da encomenda é válido.
                    MsgBox(Funções.LoadString("F2802"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    DtSet.Clear()
                    Return False
                End If
            End If

            DtSet.Clear()
        End Using
        Return True
    End Function

    Public Sub VerificarDocArquivado()
        ' Every editing control follows DocArquivado, so an archived document can be viewed but
        ' not changed or confirmed.
        Encomenda.Enabled = Not DocArquivado
        LimparEncomenda.Enabled = Not DocArquivado

        Novo.Enabled = Not DocArquivado
        Repetir.Enabled = Not DocArquivado
        Excluir.Enabled = Not DocArquivado
        IncluirMenuItem.Enabled = Not DocArquivado
        RepetirMenuItem.Enabled = Not DocArquivado
        ExcluirMenuItem.Enabled = Not DocArquivado

        OK.Enabled = Not DocArquivado
    End Sub

    Public Sub VerificarValorFixo()
        ' Apply is only ever enabled here, in edit mode on a document that is not archived; it is
        ' never disabled.
        If Alterar And Not DocArquivado Then Aplicar.Enabled = True

        ' The amounts can be typed only when the fixed-value box is ticked.
        Valor.ReadOnly = Not CBValorFixo.Checked
        ValorIVA.ReadOnly = Not CBValorFixo.Checked
        ValorTotal.ReadOnly = Not CBValorFixo.Checked
        ' Invalidate asks the form to repaint after the read-only changes.
        Me.Invalidate()
    End Sub
    '= FIM FUNÇÕES DO PROGRAMA =============================================

End Class
