' This partial form class lets the user pick the codes for a usage record and then checks them
' before they are accepted. The Seleccionar routines share one pattern. Each opens a selection
' dialog held by Principal, stores the chosen code, and calls the matching Carregar routine to
' refresh the display. ValidarDados checks the fields in a fixed order and stops at the first
' failure, with a localized message and the offending control focused. Along the way it queries
' the database for pending calibrations, work requests and parent cycles. VerificarControlos,
' VerificarEstadoObjecto and VerificarOrigem set control state from RegBloqueado, CBEstadoObjecto
' and CenCusto.Tag.
Imports ObsaRen

Partial Public Class RegHistUtilizacao
    Inherits System.Windows.Forms.Form

    Public Sub SeleccionarCentroCusto()

        ' The dialog instance lives on Principal and is reused between calls, so every option it
        ' relies on is set again here before ShowDialog.
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            ' The code currently held in the box's Tag is passed as Nível1 only when one exists.
            ' An empty Tag leaves Nível1 as the shared dialog last had it.
            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag

            '===============================================================================================================================
            If .ShowDialog() = DialogResult.OK Then
                ' The chosen node's Tag is written to RegCentroCusto, not to the control's Tag.
                ' VerificarOrigem is what copies RegCentroCusto.CodCenCusto into CodCenCusto.Tag
                ' in cost-centre mode.
                RegCentroCusto.CodCenCusto = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If

        End With

    End Sub

    Public Sub SeleccionarCliente()

        ' CodCenCusto doubles as the client box when CenCusto.Tag is "Cliente", which is why its
        ' Tag is offered here as the preselected client.
        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Item = CodCenCusto.Tag

            '===============================================================================================================================
            If .ShowDialog() = DialogResult.OK Then
                ' With MultiCliente off, the text of the first selected item is taken as the
                ' client code and stored in RegCliente, mirroring the cost-centre path.
                RegCliente.CodCliente = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If

        End With

    End Sub

    Public Sub SeleccionarFamilia()

        With Principal.SelFamílias
            .Parametrização = False
            ' Here the result goes straight into CodFamilia.Tag, unlike the cost-centre and client
            ' pickers that write to a record.
            If CodFamilia.Tag <> "" Then .Item = CodFamilia.Tag

            '===============================================================================================================================
            If .ShowDialog() = DialogResult.OK Then
                CodFamilia.Tag = .LVParam.SelectedItems(0).Text
                CarregarFamilia()
            End If

        End With

    End Sub

    Public Sub SeleccionarLocalizacao()

        With Principal.SelLocalizacoes
            .MultiLocalizacoes = False
            .Parametrização = False
            If CodLocal.Tag <> "" Then .Nível1 = CodLocal.Tag

            '===============================================================================================================================
            If .ShowDialog() = DialogResult.OK Then
                CodLocal.Tag = .TVParam.SelectedNode.Tag
                CarregarLocalizacao()
            End If

        End With

    End Sub

    Public Sub SeleccionarObjecto()

        ' SelObjectos is the same dialog used by SeleccionarObjectoPai. This routine differs only
        ' in writing the result to CodObjecto.Tag, and it passes no preselection.
        With Principal.SelObjectos
            .MultiObjectos = False

            '===============================================================================================================================
            If .ShowDialog() = DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()
            End If

        End With

    End Sub

    Public Sub SeleccionarObjectoPai()

        With Principal.SelObjectos
            .MultiObjectos = False

            '===============================================================================================================================
            If .ShowDialog() = DialogResult.OK Then
                ' The picked code goes to CodPai.Tag, which ValidarDados later checks for parent
                ' loops.
                CodPai.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjectoPai()
            End If

        End With

    End Sub

    Public Sub SeleccionarOperador()

        With Principal.SelFuncionarios
            .MultiFuncionarios = False

            '===============================================================================================================================
            If .ShowDialog() = DialogResult.OK Then
                CodOperador.Tag = .LVParam.SelectedItems(0).Text
                CarregarOperador()
            End If

        End With

    End Sub

    Public Sub SeleccionarSistema()

        With Principal.SelSistemas
            .Filtro = True
            .MultiSistemas = False
            .Parametrização = False
            If CodSistema.Tag <> "" Then .Nível1 = CodSistema.Tag

            '===============================================================================================================================
            If .ShowDialog() = DialogResult.OK Then
                CodSistema.Tag = .TVParam.SelectedNode.Tag
                CarregarSistema()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Returns False at the first failed rule, after a message and a focus change, and True only
    ''' when every check passes. Message keys switch whenever Principal.Produto is "AWW" or "AWWE".
    ''' </summary>
    Public Function ValidarDados() As Boolean

        ' CodObjPai is reused: first it holds the object's CodObjLng, then, in the parent check,
        ' the ancestor codes being walked.
        Dim CodObjPai As String = String.Empty
        Dim Linha As String = String.Empty
        ' ListaObjectos records the ancestor codes already visited so the upward walk can detect a
        ' repeated code.
        Dim ListaObjectos As New List(Of String)
        Dim OrdList As String = String.Empty

        ' The literal "<-->" counts as an empty object, the same as blank text.
        If String.IsNullOrEmpty(CodObjecto.Text.Trim) Or CodObjecto.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodObjecto.Focus()
            Return False

        ElseIf Not CodObjecto.ReadOnly And Not String.IsNullOrEmpty(CodObjecto.Tag) And Not RegObjecto.Activo And CBEstadoObjecto.Checked = True Then
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3141", "F3140")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodObjecto.Focus()
            Return False

        ElseIf Data.DateValue = "" Then
            MsgBox(Funções.LoadString("F0775"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False

        ElseIf Not IsDate(Data.DateValue) Then
            MsgBox(Funções.LoadString("F0776"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False

        ElseIf String.IsNullOrEmpty(Hora.Text.Trim) Then
            MsgBox(Funções.LoadString("F0777"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False

        ElseIf Not IsDate(Data.DateValue & " " & Hora.Text) Then
            MsgBox(Funções.LoadString("F0778"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False

        ElseIf CDate(Data.DateValue & " " & Hora.Text) > Now Then
            MsgBox(Funções.LoadString("F2013"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False

        ElseIf CDate(Data.DateValue & " " & Hora.Text) < RegObjecto.DatObjecto Then
            ' The message ends with the object's code and its DatObjecto formatted with
            ' Propriedades.DateFormat. The user therefore sees the earliest moment allowed.
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2212", "F2211")) & " " & Environment.NewLine &
                   RegObjecto.CodObjecto & " - (" & RegObjecto.DatObjecto.ToString(Propriedades.DateFormat) & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If

        ' The reading is optional and is only validated when text is present.
        If RegFunc.Text <> String.Empty Then

            If Not IsNumeric(RegFunc.Text) Then
                MsgBox(Funções.LoadString("F0780"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                RegFunc.Focus()
                Return False
            End If

            'Verificar se já existe algum registo com o mesmo nºfunc da máquina para o mesmo objecto, com a mesma data
            OrdList = Parque.VerificarRegFuncionamento(RegObjecto, CDate(Data.DateValue & " " & Hora.Text), CDbl(RegFunc.Text), "")

            If OrdList <> "" Then
                MsgBox(OrdList, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                RegFunc.Focus()
                Return False
            End If

        End If

        If CBEstadoObjecto.Checked = True Then

            ' When the state box is ticked, a state date becomes mandatory and must parse.
            If DataEstadoObjecto.DateValue = "" Then
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1606", "F1259")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DataEstadoObjecto.Focus()
                Return False

            ElseIf Not IsDate(DataEstadoObjecto.DateValue) Then
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1607", "F0889")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataEstadoObjecto.Focus()
                Return False

            ElseIf CBEstadoObjecto.Tag = False Then

                ' The text appended to the ApagarRegistoCalibra result begins with AND, so that
                ' text must end inside a WHERE clause. Values placed between quotes go through
                ' Funções.FixString.
                Linha = Main.ApagarRegistoCalibra() & "AND Calibra.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' AND (Calibra.StaOrdClb = 'PR' OR Calibra.StaOrdClb = 'EM')"

                Using DS As DataSet = Funções.BDSelect(Linha)

                    If Not DS.Tables.Count = 0 Then

                        If DS.Tables(0).Rows.Count <> 0 Then
                            ' Calibrations with status PR or EM block the change. The rows are
                            ' listed in ApagarRegisto and the method returns False whatever the
                            ' user does in that dialog, so a second attempt is needed.
                            Dim fApagarRegisto As New ApagarRegisto With {.Tag = "Calibra"}
                            fApagarRegisto.LBErro.Text = Funções.LoadString("F3138")
                            fApagarRegisto.DS = DS
                            fApagarRegisto.ShowDialog()
                            ' DoEvents lets the form repaint after the modal dialog closes, before
                            ' the method returns.
                            Application.DoEvents()
                            DS.Clear()
                            Return False
                        End If

                    End If
                    DS.Clear()

                End Using

                CodObjPai = ""
                Linha = "SELECT CodObjLng FROM Objectos WHERE CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "'"

                Using DS As DataSet = Funções.BDSelect(Linha)

                    If Not DS.Tables.Count = 0 Then

                        If DS.Tables(0).Rows.Count <> 0 Then

                            Try
                                ' A failed read of CodObjLng is swallowed, leaving CodObjPai
                                ' empty, so the related-object calibration check below is skipped.
                                CodObjPai = If(Not DS.Tables(0).Rows(0).IsNull("CodObjLng"), DS.Tables(0).Rows(0)("CodObjLng"), "")
                            Catch ex As Exception

                            End Try

                        End If

                    End If
                    DS.Clear()

                End Using

                '=========================================================================================================================================================================================================
                '=========================================================================================================================================================================================================

                If CodObjPai <> "" Then
                    ' The LIKE pattern is built from the object's long code plus a dot, passed
                    ' through ValidarTextoPesquisa. Any PR or EM calibration it matches blocks the
                    ' change in the same way.
                    Linha = Main.ApagarRegistoCalibra() & "AND Objectos.CodObjLng LIKE '" & Funções.FixString(Funções.ValidarTextoPesquisa(CodObjPai & ".")) & "' AND (Calibra.StaOrdClb = 'PR' OR Calibra.StaOrdClb = 'EM') "

                    Using DS As DataSet = Funções.BDSelect(Linha)

                        If Not DS.Tables.Count = 0 Then

                            If DS.Tables(0).Rows.Count <> 0 Then
                                Dim fApagarRegisto As New ApagarRegisto With {.Tag = "Calibra"}
                                fApagarRegisto.LBErro.Text = Funções.LoadString("F3138")
                                fApagarRegisto.DS = DS
                                fApagarRegisto.ShowDialog()
                                Application.DoEvents()
                                DS.Clear()
                                Return False
                            End If

                        End If
                        DS.Clear()

                    End Using
                End If

                'Verificar se existem Pedidos de Trabalho
                '------------------------------------------
                Linha = "SELECT NroPedTrb FROM PTs WHERE CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' AND (StaPedTrb = 'P' OR StaPedTrb = 'O' OR StaPedTrb = 'A' OR StaPedTrb = 'E')"

                Using DS As DataSet = Funções.BDSelect(Linha)

                    If Not DS.Tables.Count = 0 Then

                        ' AndAlso means the Yes/No question is only asked when open work requests
                        ' with status P, O, A or E exist. No is the default button, and No cancels
                        ' validation.
                        If DS.Tables(0).Rows.Count <> 0 AndAlso
                                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3696", "F3695")), MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                            DS.Clear()
                            Return False
                        End If

                    End If
                    DS.Clear()

                End Using

            End If

        End If

        ' The lookup returns the chosen parent's CodEstObj and, through the self-join, its own
        ' parent's CodEstObj as CodPaiObj.
        If Not String.IsNullOrEmpty(CodPai.Tag) Then
            'Verificar se o objecto tem ligação com o CodObjLng
            'e assim verificar se o Pai é o proprio ou um familiar

            Linha = "SELECT Objectos.CodEstObj, Obj1.CodEstObj As CodPaiObj " &
                    "FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodPaiObj = Obj1.CodObjeto)  " &
                    "WHERE Objectos.CodObjeto = '" & Funções.FixString(CodPai.Tag) & "'"

            Using DS As DataSet = Funções.BDSelect(Linha)

                If Not DS.Tables.Count = 0 Then

                    If DS.Tables(0).Rows.Count <> 0 Then

                        Try

                            With DS.Tables(0).Rows(0)

                                ' The object cannot be its own parent. If the chosen parent's
                                ' structured code equals RegObjecto.CodObjectoEstruturado,
                                ' validation fails.
                                If Not .IsNull("CodEstObj") AndAlso
                                        .Item("CodEstObj").ToString = RegObjecto.CodObjectoEstruturado Then
                                    MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2856", "F2854")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                    CodPai.Focus()
                                    DS.Clear()
                                    Return False
                                End If

                                ' The grandparent code found here seeds the upward walk below.
                                CodObjPai = If(Not .IsNull("CodPaiObj"), .Item("CodPaiObj"), "")

                                'Ver se codObjeto do objecto a validar, é igual ao codigo do objecto estrutureado do objecto origem
                                If (Not .IsNull("CodPaiObj")) AndAlso
                                        .Item("CodPaiObj").ToString = RegObjecto.CodObjectoEstruturado Then
                                    MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2857", "F2855")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                    CodPai.Focus()
                                    DS.Clear()
                                    Return False
                                End If

                            End With

                        Catch ex As Exception

                        End Try

                    End If

                End If
                DS.Clear()

            End Using

            'Ver se codObjeto do objecto a validar, é igual ao codigo do objecto estrutureado do objecto origem
            While Not String.IsNullOrEmpty(CodObjPai)
                ListaObjectos.Add(CodObjPai)
                Linha = "SELECT Obj1.CodEstObj As CodPaiObj " &
                        "FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodPaiObj = Obj1.CodObjeto)  " &
                        "WHERE Objectos.CodObjeto = '" & Funções.FixString(CodObjPai) & "' AND Objectos.CodPaiObj <> '" & Funções.FixString(CodObjPai) & "'"

                Using DS As DataSet = Funções.BDSelect(Linha)

                    If Not DS.Tables.Count = 0 Then

                        If DS.Tables(0).Rows.Count <> 0 Then

                            Try
                                With DS.Tables(0).Rows(0)
                                    ' The same check runs at every level, so any ancestor equal to
                                    ' the object being validated rejects the choice.
                                    CodObjPai = If(Not .IsNull("CodPaiObj"), .Item("CodPaiObj"), "")

                                    'Ver se codObjeto do objecto a validar, é igual ao codigo do objecto estruturado do objecto origem
                                    If (Not .IsNull("CodPaiObj")) AndAlso
                                            .Item("CodPaiObj").ToString = RegObjecto.CodObjectoEstruturado Then
                                        MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2857", "F2855")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                        CodPai.Focus()
                                        DS.Clear()
                                        Return False
                                    End If

                                    'Verificar se ha itens duplicados
                                    If (Not String.IsNullOrEmpty(CodObjPai)) And Not ListaObjectos.IndexOf(CodObjPai) = -1 Then
                                        MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2857", "F2855")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                        CodPai.Focus()
                                        DS.Clear()
                                        Return False

                                    End If
                                End With

                            Catch ex As Exception

                            End Try

                        Else
                            ' No parent row means the top of the chain was reached, so the empty
                            ' code ends the loop.
                            CodObjPai = ""
                        End If

                    End If
                    DS.Clear()

                End Using

            End While

            ' The list is only needed during the walk and is emptied once the walk is finished.
            ListaObjectos.Clear()

            'Ver se o objecto é Pai de si proprio!
            If Me.Tag = "RemoverRotavel" Then
                ' In RemoverRotavel mode the new parent must differ from ObjOrigem.CodPaiObj.
                If CodPai.Tag = ObjOrigem.CodPaiObj Then 'Foi escolhido o actual pai do rotavel!
                    MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2857", "F2855")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodPai.Focus()
                    Return False
                End If
            End If

        End If

        ' The system must be present, not "<-->", and not flagged Inactivo in RegSistema.
        If CodSistema.Text.Trim = "" Or CodSistema.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0312"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodSistema.Focus()
            Return False

        ElseIf RegSistema.Inactivo Then
            MsgBox(Funções.LoadString("F5009"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodSistema.Focus()
            Return False

        ElseIf CodCenCusto.Text.Trim = "" Or CodCenCusto.Text.Trim = "<-->" Then
            ' The missing-value message depends on the box's mode. If CenCusto.Tag is neither
            ' value, no message appears, but the method still focuses the box and returns False.
            If CenCusto.Tag = "CenCusto" Then
                MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            ElseIf CenCusto.Tag = "Cliente" Then
                MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            CodCenCusto.Focus()
            Return False

        ElseIf CenCusto.Tag = "CenCusto" AndAlso (Not String.IsNullOrEmpty(CodCenCusto.Tag)) AndAlso RegCentroCusto.Inactivo Then
            MsgBox(Funções.LoadString("F5066"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodCenCusto.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' RegBloqueado decides whether the record can be edited. A WinForms TextBox set ReadOnly
    ''' normally takes the Control background, so BackColor is reset to Window to keep locked boxes
    ''' looking like normal fields. The object code, date and time controls are not changed here.
    ''' </summary>
    Public Sub VerificarControlos()

        'RegFunc
        RegFunc.ReadOnly = RegBloqueado
        RegFunc.BackColor = SystemColors.Window

        'CBEstadoObjecto
        CBEstadoObjecto.Enabled = Not RegBloqueado

        'Pai
        Pai.Enabled = Not RegBloqueado
        CodPai.ReadOnly = RegBloqueado
        CodPai.BackColor = SystemColors.Window

        'Sistema
        Sistema.Enabled = Not RegBloqueado
        CodSistema.ReadOnly = RegBloqueado
        CodSistema.BackColor = SystemColors.Window

        'CenCusto
        CenCusto.Enabled = Not RegBloqueado
        CodCenCusto.ReadOnly = RegBloqueado
        CodCenCusto.BackColor = SystemColors.Window

        'Local
        Local.Enabled = Not RegBloqueado
        CodLocal.ReadOnly = RegBloqueado
        CodLocal.BackColor = SystemColors.Window

        'Operador
        Operador.Enabled = Not RegBloqueado
        CodOperador.ReadOnly = RegBloqueado
        CodOperador.BackColor = SystemColors.Window

        'Familia
        Familia.Enabled = Not RegBloqueado
        CodFamilia.ReadOnly = RegBloqueado
        CodFamilia.BackColor = SystemColors.Window

    End Sub

    Public Sub VerificarEstadoObjecto()

        ' Ticking the state box shows the date label bold and brown and enables the date field;
        ' unticking restores the regular label.
        LBDataEstadoObjecto.Font = New Font(Me.LBDataEstadoObjecto.Font.Name, Me.LBDataEstadoObjecto.Font.Size, If(CBEstadoObjecto.Checked = True, FontStyle.Bold, FontStyle.Regular))
        LBDataEstadoObjecto.ForeColor = If(CBEstadoObjecto.Checked = True, Color.Brown, SystemColors.ControlText)
        DataEstadoObjecto.Enabled = CBEstadoObjecto.Checked
        ' DataEstadoObjecto.Tag keeps the date to restore when the box is ticked again. Unticking
        ' clears the value, so an unticked state sends no date.
        DataEstadoObjecto.DateValue = If(CBEstadoObjecto.Checked, DataEstadoObjecto.Tag, "")

    End Sub

    ''' <summary>
    ''' The same label and box are switched between cost-centre and client mode by CenCusto.Tag. The
    ''' code goes into CodCenCusto.Tag and the description, uppercased, into Text. MaxLength is 20
    ''' for cost centres and 10 for clients.
    ''' </summary>
    Public Sub VerificarOrigem()

        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")
            ' An inactive cost centre is shown in gray, the same condition ValidarDados rejects
            ' with F5066.
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo = True, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "") ' Grava o Valor no Tag
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20

        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "") ' Grava o Valor no Tag
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10
        End If

    End Sub

End Class
