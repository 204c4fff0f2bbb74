' Validation and field-state logic for the RegEncArt form, where an article is entered with a
' quantity, optional supplier costs and an allocation that is either applied directly
' (OPAplDirecta) or entered into a warehouse (OPEntArmazem). VerificarFornecedor,
' VerificarImputacao, VerificarEntidade and VerificarBotoes switch fields on and off and fill them
' from the shared Reg* records, and ValidarDados then checks only what those methods left enabled
' or selected. ValidarDados stops at the first failing rule, shows a localized message, focuses
' the offending control and returns False. In warehouse mode it may also insert the
' article-warehouse row and open RegMaterialArmazem before saving can continue.
Imports ObsaRen
Imports ObsaRen.Functions

Partial Public Class RegEncArt
    Inherits System.Windows.Forms.Form

#Region "Variáveis"

#End Region

#Region "Controlos"

#End Region

#Region "Validar Dados"

    ''' <summary>
    ''' Checks run in a fixed order: article and quantity, then supplier costs, inactive article,
    ''' warehouse association, OT, object, cost centre or client, and rubric. Any failure returns
    ''' False with focus on the field to correct, and True means every check passed. The warehouse
    ''' branch has a side effect: it can write to the Artigos table and roll that write back.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        ' Starts True and becomes False only when the warehouse lookup below finds no row for the
        ' article in the chosen warehouse.
        Dim validar As Boolean = True ' Tem a função destas variáveis é detectar apenas se é necessário adicionar ou não o artigo
        Dim Query As String

        ' "<-->" is treated like an empty code, so an article must be picked before anything else
        ' is checked.
        If CodArtigo.Text.Trim.Equals(String.Empty) Or
            CodArtigo.Text.Trim.Equals("<-->") Then
            MsgBox(Funcoes.LoadString("F0427"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

            CodArtigo.Focus()

            Return False
        ElseIf Not IsNumeric(QtdArtigo.Text) Then
            MsgBox(Funcoes.LoadString("F0781"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

            QtdArtigo.Focus()

            Return False
        ElseIf CDbl(QtdArtigo.Text) = 0.0 Then
            MsgBox(Funcoes.LoadString("F0781"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

            QtdArtigo.Focus()

            Return False
        Else
            ' Cost fields are only checked when a supplier is set, which matches
            ' VerificarFornecedor, where they are enabled only in that case.
            If Not Fornecedor.Tag Is Nothing Then
                If Not IsNumeric(CustoArtigo.Text) Then
                    MsgBox(Funcoes.LoadString("F0782"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    CustoArtigo.Focus()

                    Return False
                ElseIf Double.IsInfinity(CDbl(CustoArtigo.Text)) Then
                    MsgBox(Funcoes.LoadString("F0782"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    CustoArtigo.Focus()

                    Return False
                ElseIf Not IsNumeric(CustoSubTotal.Text) Then
                    MsgBox(Funcoes.LoadString("F2735"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    CustoSubTotal.Focus()

                    Return False
                ElseIf Double.IsInfinity(CDbl(CustoSubTotal.Text)) Then
                    MsgBox(Funcoes.LoadString("F2735"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    CustoSubTotal.Focus()

                    Return False
                ElseIf Not IsNumeric(Desconto.Text) Then
                    MsgBox(Funcoes.LoadString("F2736"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    Desconto.Focus()

                    Return False
                ElseIf Double.IsInfinity(CDbl(Desconto.Text)) Then
                    MsgBox(Funcoes.LoadString("F2736"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    Desconto.Focus()

                    Return False
                ElseIf CDbl(Desconto.Text) < 0 Or CDbl(Desconto.Text) > 100 Then
                    MsgBox(Funcoes.LoadString("F2736"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    Desconto.Focus()

                    Return False
                ElseIf Not IsNumeric(TXIVA.Text) Then
                    MsgBox(Funcoes.LoadString("F0783"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    TXIVA.Focus()

                    Return False
                ElseIf Double.IsInfinity(CDbl(TXIVA.Text)) Then
                    MsgBox(Funcoes.LoadString("F0783"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    TXIVA.Focus()

                    Return False
                ElseIf Not IsNumeric(CustoTotal.Text) Then
                    MsgBox(Funcoes.LoadString("F0784"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    CustoTotal.Focus()

                    Return False
                ElseIf Double.IsInfinity(CDbl(CustoTotal.Text)) Then
                    MsgBox(Funcoes.LoadString("F0784"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    CustoTotal.Focus()

                    Return False
                End If
            End If
        End If

        ' A prefix match on Tag, so any include mode whose tag begins with "IncluirEncArtigo"
        ' blocks inactive articles applied directly.
        If OPAplDirecta.Checked And Tag.ToString.StartsWith("IncluirEncArtigo") Then
            If RegArtigo.Inactivo Then
                MsgBox(Funcoes.LoadString("F3064"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                CodArtigo.Focus()

                Return False
            End If
        End If

        If OPEntArmazem.Checked Then
            ' The warehouse is on the first tab, so that tab is selected and DoEvents lets it
            ' repaint before the modal message box appears.
            If String.IsNullOrEmpty(CodArmazem.Text.Trim) Then
                TBEncArt.SelectedIndex = 0

                System.Windows.Forms.Application.DoEvents()

                MsgBox(Funcoes.LoadString("F1942"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

                CodArmazem.Focus()

                Return False
            Else
                ' Verificar se o Artigo já está associado ao armazém
                Query = "SELECT CodArtigo FROM Artigos WHERE CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND CodArmaze = '" & Funcoes.FixString(CodArmazem.Tag) & "'"

                ' A result with no tables leaves validar True. Only an empty first table marks the
                ' article as missing from this warehouse.
                Using Ds As DataSet = Funcoes.BDSelect(Query)

                    If Not Ds.Tables.Count = 0 Then
                        If Ds.Tables(0).Rows.Count = 0 Then
                            validar = False
                        End If
                    End If

                    Ds.Clear()

                End Using

                ' Creating the missing association is offered only when both the licence check and
                ' access to MAT004 pass. Otherwise validar stays False and the plain warning
                ' further down is shown.
                If validar = False Then
                    ' Verificar se o utilizador possui acesso às matérias (valida o tipo de produto)
                    If Licenciamento.VerificarMATS(Principal.Utilizador, False) Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "MAT004", False) Then
                            TBEncArt.SelectedIndex = 0

                            System.Windows.Forms.Application.DoEvents()

                            If MsgBox(Funcoes.LoadString("F2761") & " " & CodArtigo.Text & Environment.NewLine & Environment.NewLine &
                                      Funcoes.LoadString("F2762") & " " & CodArmazem.Text & "." & Environment.NewLine & Environment.NewLine &
                                      Funcoes.LoadString("F2915"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then
                                ' Four parameters (indices 0 to 3) create the article-warehouse
                                ' row with zero stock (SldExsArt) and zero average cost
                                ' (CstMedArt).
                                Dim Parametros(3) As Param
                                ' CodArtigo
                                With Parametros(0)
                                    .Campo = "CodArtigo"
                                    .Tipo = DbType.String
                                    .Valor = CodArtigo.Tag
                                End With
                                ' CodArmazem
                                With Parametros(1)
                                    .Campo = "CodArmaze"
                                    .Tipo = DbType.String
                                    .Valor = CodArmazem.Tag
                                End With
                                ' SldExsArt
                                With Parametros(2)
                                    .Campo = "SldExsArt"
                                    .Tipo = DbType.Double
                                    .Valor = 0
                                End With
                                ' CstMedArt
                                With Parametros(3)
                                    .Campo = "CstMedArt"
                                    .Tipo = DbType.Double
                                    .Valor = 0
                                End With

                                ' After a successful insert, RegMaterialArmazem must be completed
                                ' with OK. Any other dialog result deletes the row just inserted,
                                ' so the article is not left linked to the warehouse, and
                                ' validation fails.
                                If Funcoes.BDInserir("Artigos", Parametros) Then
                                    validar = True

                                    ' Associar o armazém ao artigo (Abrir registo do artigo)
                                    Using Frm As New RegMaterialArmazem
                                    With Frm

                                        .Tag = "AbrirMaterialEncArt"
                                        .Armazem = CodArmazem.Tag
                                        .Artigo = CodArtigo.Tag

                                        If .ShowDialog() <> DialogResult.OK Then
                                            ' Eliminar introdução do artigo caso haja saída forçada
                                            Funcoes.BDDelete("DELETE FROM Artigos WHERE CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND CodArmaze = '" & Funcoes.FixString(CodArmazem.Tag) & "'")

                                            Return False
                                        End If

                                    End With
                                    End Using
                                Else
                                    ' A failed insert returns False without a message from this
                                    ' method.
                                    CodArtigo.Focus()

                                    Return False
                                End If

                            Else
                                ' The user declined to create the association, so validation stops
                                ' quietly.
                                CodArtigo.Focus()

                                Return False
                            End If
                        End If
                    End If
                End If

                ' At this point validar is False only when the association was missing and the
                ' user lacked the licence or MAT004 access.
                If validar = False Then
                    MsgBox(Funcoes.LoadString("F2761") & " " & CodArtigo.Text & Environment.NewLine & Environment.NewLine &
                            Funcoes.LoadString("F2762") & " " & CodArmazem.Text & ".", MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    CodArtigo.Focus()

                    Return False
                Else
                    ' Unlike the prefix check above, this needs Tag to equal "IncluirEncArtigo"
                    ' exactly before the per-warehouse inactive flag is read.
                    If Me.Tag = "IncluirEncArtigo" Then
                        ' Verificar se o artigo se encontra inactivo
                        Query = "SELECT FlgArtIna FROM Artigos WHERE CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND CodArmaze = '" & Funcoes.FixString(CodArmazem.Tag) & "'"

                        Using Ds As DataSet = Funcoes.BDSelect(Query)

                            If Not Ds.Tables.Count = 0 Then
                                If Not Ds.Tables(0).Rows.Count = 0 Then
                                    ' Any exception while reading or converting FlgArtIna is
                                    ' swallowed, so an unreadable flag lets validation go on.
                                    Try
                                        If Not Ds.Tables(0).Rows(0).IsNull("FlgArtIna") Then
                                            If CBool(Ds.Tables(0).Rows(0).Item("FlgArtIna")) Then
                                                MsgBox(Funcoes.LoadString("F2761") & " " & CodArtigo.Text & Environment.NewLine & Environment.NewLine &
                                                       Funcoes.LoadString("F3068") & " " & CodArmazem.Text & ".", MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                                                CodArtigo.Focus()

                                                ' The dataset is cleared before the early return
                                                ' because this path skips the Clear call after the
                                                ' Try block.
                                                Ds.Clear()

                                                Return False
                                            End If
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If

                            Ds.Clear()

                        End Using
                    End If
                End If
            End If
        End If

        ' OT checks apply only while CodOT is enabled. VerificarBotoes disables it when an object
        ' is chosen.
        If CodOT.Enabled Then
            If CodOT.Text.Trim.Equals("<-->") Then
                TBEncArt.SelectedIndex = 0

                System.Windows.Forms.Application.DoEvents()

                MsgBox(Funcoes.LoadString("F0430"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

                CodOT.Focus()

                Return False
            ElseIf Not String.IsNullOrEmpty(CodOT.Tag) Then
                ' A chosen OT is accepted only if Funcoes.VerificarUtilizadorOT allows the current
                ' user on it.
                If Not Funcoes.VerificarUtilizadorOT(Principal.Utilizador, CStr(CodOT.Tag), False) Then
                    TBEncArt.SelectedIndex = 0

                    System.Windows.Forms.Application.DoEvents()

                    MsgBox(Funcoes.LoadString("F2988"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    CodOT.Focus()

                    Return False
                End If
            End If
        End If

        If CodObjecto.Enabled And CodObjecto.Text.Trim.Equals("<-->") Then
            TBEncArt.SelectedIndex = 0

            System.Windows.Forms.Application.DoEvents()

            ' The message key depends on the product: "AWW" or "AWWE" use F1524, and every other
            ' product uses F0193.
            MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

            CodObjecto.Focus()

            Return False
        ElseIf CodObjecto.Enabled And Not String.IsNullOrEmpty(CodObjecto.Tag) And Not RegObjecto.Activo Then
            TBEncArt.SelectedIndex = 0

            System.Windows.Forms.Application.DoEvents()

            MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3141", "F3140")), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

            CodObjecto.Focus()

            Return False
        ElseIf OPAplDirecta.Checked And CodCenCusto.Enabled And CodCenCusto.Text.Trim.Equals(String.Empty) Or CodCenCusto.Text.Trim.Equals("<-->") Then
            TBEncArt.SelectedIndex = 0

            System.Windows.Forms.Application.DoEvents()

            ' CodCenCusto holds either a cost centre or a client depending on CenCusto.Tag, and
            ' the message follows that choice. Any other tag shows no message but still fails.
            If CenCusto.Tag = "CenCusto" Then
                MsgBox(Funcoes.LoadString("F0310"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            ElseIf CenCusto.Tag = "Cliente" Then
                MsgBox(Funcoes.LoadString("F0397"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            End If

            CodCenCusto.Focus()

            Return False
        ElseIf OPAplDirecta.Checked And CodCenCusto.Enabled And CenCusto.Tag = "CenCusto" AndAlso Not String.IsNullOrEmpty(CodCenCusto.Tag) AndAlso RegCentroCusto.Inactivo Then
            TBEncArt.SelectedIndex = 0

            System.Windows.Forms.Application.DoEvents()

            MsgBox(Funcoes.LoadString("F5066"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

            CodCenCusto.Focus()

            Return False
        ElseIf CodRubrica.Enabled And CodRubrica.Text.Trim.Equals(String.Empty) Or CodRubrica.Text = "<-->" Then
            TBEncArt.SelectedIndex = 0

            System.Windows.Forms.Application.DoEvents()

            MsgBox(Funcoes.LoadString("F0314"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

            CodRubrica.Focus()

            Return False
        End If

        ' Every rule passed, and any article-warehouse association created above is kept.
        Return True
    End Function

#End Region

#Region "Verificar Botões"

    ''' <summary>
    ''' Keeps the allocation targets exclusive. A filled OT disables object and cost centre, and a
    ''' filled object disables OT and cost centre. Neither re-enables all three. Disabled fields
    ''' keep their text.
    ''' </summary>
    Public Sub VerificarBotoes()

        If Not String.IsNullOrEmpty(CodOT.Text) And CodOT.Text <> "<-->" Then
            CodOT.Enabled = True
            OT.Enabled = True
            CodObjecto.Enabled = False
            Objecto.Enabled = False
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False
            ' CenCusto also has a visual push state, so disabling it needs both Enabled and State
            ' to be set.
            CenCusto.State = System.Windows.Forms.VisualStyles.PushButtonState.Disabled
        ElseIf Not String.IsNullOrEmpty(CodObjecto.Text) And CodObjecto.Text <> "<-->" Then
            CodOT.Enabled = False
            OT.Enabled = False
            CodObjecto.Enabled = True
            Objecto.Enabled = True
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False
            CenCusto.State = System.Windows.Forms.VisualStyles.PushButtonState.Disabled
        Else
            CodOT.Enabled = True
            OT.Enabled = True
            CodObjecto.Enabled = True
            Objecto.Enabled = True
            CodCenCusto.Enabled = True
            CenCusto.Enabled = True
            CenCusto.State = System.Windows.Forms.VisualStyles.PushButtonState.Normal

            ' Unless the last key recorded in Key was Shift+Tab, focus moves forward from the
            ' field just left (ControlFocus) to the next picker button: from OT to Objecto, or
            ' from object to CenCusto.
            If Key <> (Keys.Shift Or Keys.Tab) Then
                If ControlFocus = CodOT.Name Then
                    Objecto.Focus()
                ElseIf ControlFocus = CodObjecto.Name Then
                    CenCusto.Focus()
                End If
            End If
        End If

    End Sub

#End Region

#Region "Verificar Entidade"

    ''' <summary>
    ''' Fills the shared CodCenCusto field from RegCentroCusto or RegCliente, as chosen by
    ''' CenCusto.Tag. The code goes to Tag and the uppercased description to Text. Any other tag
    ''' value leaves the field unchanged.
    ''' </summary>
    Public Sub VerificarEntidade()

        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funcoes.LoadString("F0052")

            ' Inactive cost centres are shown in gray, and ValidarDados rejects them in direct
            ' application.
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            ' The input limit follows the entity: 20 characters for a cost centre, 10 for a
            ' client.
            CodCenCusto.MaxLength = 20

        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funcoes.LoadString("F0053")

            CodCenCusto.ForeColor = SystemColors.WindowText
            ' A missing client code or description becomes an empty string, which ValidarDados
            ' then reports as not filled.
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10
        End If

    End Sub

#End Region

#Region "Verificar Fornecedor"

    ''' <summary>
    ''' Cost fields are usable only when a supplier is set. Enabling them resets cost, subtotal,
    ''' discount and total to 0 in both Tag and Text, and the tax-rate list is reloaded instead of
    ''' reset. Without a supplier the fields are disabled but keep their values.
    ''' </summary>
    Public Sub VerificarFornecedor()

        If Not Fornecedor.Tag Is Nothing Then
            CustoArtigo.Enabled = True
            CustoSubTotal.Enabled = True
            Desconto.Enabled = True
            TXIVA.Enabled = True
            CustoTotal.Enabled = True
            CustoArtigo.Tag = 0
            CustoArtigo.Text = 0
            CustoSubTotal.Tag = 0
            CustoSubTotal.Text = 0
            Desconto.Tag = 0
            Desconto.Text = 0
            CustoTotal.Tag = 0
            CustoTotal.Text = 0

            Funcoes.CarregarIVAReqEncItemConsul(TXIVA)
        Else
            CustoArtigo.Enabled = False
            CustoSubTotal.Enabled = False
            Desconto.Enabled = False
            TXIVA.Enabled = False
            CustoTotal.Enabled = False
        End If

    End Sub

#End Region

#Region "Verificar Imputação"

    ''' <summary>
    ''' Applies the allocation mode. Direct application clears and locks the warehouse, marks the
    ''' CenCusto button in bold brown and takes the rubric from RegRubricaSaida. Warehouse entry
    ''' restores the warehouse from RegArmazem, sets the button back to regular style and takes the
    ''' rubric from RegRubricaEntrada.
    ''' </summary>
    Public Sub VerificarImputacao()
        If OPAplDirecta.Checked Then
            CodArmazem.Tag = ""
            CodArmazem.Text = ""

            Armazem.Enabled = False
            CodArmazem.Enabled = False

            CenCusto.ButtonColor = Color.Brown
            CenCusto.Font = New System.Drawing.Font(CenCusto.Font.Name, CenCusto.Font.Size, System.Drawing.FontStyle.Bold)
            ' The button state follows CodCenCusto.Enabled, so a cost centre locked by
            ' VerificarBotoes stays disabled in either mode.
            CenCusto.State = If(CodCenCusto.Enabled, System.Windows.Forms.VisualStyles.PushButtonState.Normal, System.Windows.Forms.VisualStyles.PushButtonState.Disabled)

            CodRubrica.Tag = RegRubricaSaida.CodRubrica
            CodRubrica.Text = RegRubricaSaida.Texto

        ElseIf OPEntArmazem.Checked Then
            ' Re-selecting warehouse entry reloads the warehouse from RegArmazem, because direct
            ' application cleared both Tag and Text.
            CodArmazem.Tag = RegArmazem.CodArmazem
            CodArmazem.Text = RegArmazem.Texto

            Armazem.Enabled = True
            CodArmazem.Enabled = True

            CenCusto.ButtonColor = SystemColors.ControlText
            CenCusto.Font = New System.Drawing.Font(CenCusto.Font.Name, CenCusto.Font.Size, System.Drawing.FontStyle.Regular)
            CenCusto.State = If(CodCenCusto.Enabled, System.Windows.Forms.VisualStyles.PushButtonState.Normal, System.Windows.Forms.VisualStyles.PushButtonState.Disabled)

            CodRubrica.Tag = RegRubricaEntrada.CodRubrica
            CodRubrica.Text = RegRubricaEntrada.Texto
        End If
    End Sub

#End Region

End Class
