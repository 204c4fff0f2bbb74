''' <summary>
''' Edits or adds one energy record per object (energy type, Kgep factor and unit cost) in table
''' GestEngContador, for the set of rows whose UltAnlEng equals CodRegisto. The form's Tag picks the
''' mode: "AbrirObjecto" reads the row selected in GestEnergia.LV1 and lets the user step through
''' that list, while "IncluirObjecto" starts blank and inserts rows. The object code being edited
''' lives in CodObjecto.Tag and is resolved into RegObjecto by CarregarObjecto. ObjContador holds
''' the code of the row as stored, which keys updates and duplicate checks. ValidarDados gates both
''' writes, and each successful write is mirrored into the list view and flagged in
''' GestEnergia.RegAlterado.
''' </summary>
Public Class GestEngContador

    ''' <summary>
    ''' When False, the TextChanged handlers leave Aplicar alone, so values the code fills in itself
    ''' are not treated as user edits.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Reused for every query; it is cleared after each read and when the dialog closes.
    ''' </summary>
    Private DS As New DataSet
    Private Funções As New ObsaRen.Functions
    Dim Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Zero-based index of the current row in GestEnergia.LV1; the navigation handlers keep it
    ''' between 0 and TotalReg - 1.
    ''' </summary>
    Private Reg As Integer = 0
    ''' <summary>
    ''' Item count of GestEnergia.LV1, taken once in AbrirObjecto; it stays 0 in insert mode, where
    ''' navigation is hidden.
    ''' </summary>
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Filled by Funções.CarregarObjecto; its description, unit and Activo flag feed the display,
    ''' validation and the list view columns.
    ''' </summary>
    Private RegObjecto As ObsaRen.Functions.Objecto           'estrutura dos objectos

    ''' <summary>
    ''' Code of the stored row currently shown; it is empty in insert mode, so ValidarDados always
    ''' runs the duplicate check there.
    ''' </summary>
    Public ObjContador As String
    ''' <summary>
    ''' Never assigned in this class, yet every query and the insert filter or tag rows with it as
    ''' UltAnlEng.
    ''' </summary>
    Public CodRegisto As Integer

    ''' <summary>
    ''' Sets Produto on both helpers before any LoadString call, so captions come from the right
    ''' product's strings.
    ''' </summary>
    Private Sub GestEngObjecto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AcceptButton = OK
        CancelButton = Cancelar

        Funções.Produto = Principal.Produto                             'indica o produto                     
        Propriedades.Produto = Principal.Produto                             'indica o produto                     

        ' The energy type list must be filled before AbrirObjecto, because LerObjecto looks the
        ' stored type up in it with FindStringExact.
        Call Funções.CarregarTipoEnergia(Me.TipoEnergia)

        With Me.Funções
            .Produto = Principal.Produto
            Me.Objecto.Text = .LoadString("F0051")
            Me.LBTipoEnergia.Text = .LoadString("F1224") + ":"
            Me.LBKgep.Text = .LoadString("F1129") + ":"
            Me.LBUndKgep.Text = .LoadString("F1143")
            Me.LBCustoUnitário.Text = .LoadString("F0200") + ":"
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
            Me.Aplicar.Text = .LoadString("F0011")
        End With

        If Me.Tag = "AbrirObjecto" Then             'Listar Registos
            Me.Text = Funções.LoadString("F1196")
            Call AbrirObjecto()
            ' Filling the controls can raise TextChanged while Alterar is True, which enables
            ' Aplicar, so it is switched off once loading ends.
            Me.Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirObjecto" Then            'Inserir Registo
            Me.Text = Funções.LoadString("F1197")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            ObjContador = ""

            ' CustoUnitário keeps two forms: Tag holds the raw number that gets saved and Text the
            ' formatted view, both starting at zero here.
            Kgep.Text = Format(0, "#,##0.00")
            CustoUnitário.Text = Format(0, "#,##0.000")
            CustoUnitário.Tag = 0

            Me.Aplicar.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Saves without closing the dialog, after checking access right "ANL001". Open mode updates
    ''' the current row; insert mode inserts and then clears the form for the next entry.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirObjecto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then
                If GravarObjecto() Then             'REGISTA NO FICHEIRO
                    Me.Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirObjecto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then
                If IncluirObjecto() Then            'REGISTA NO FICHEIRO
                    ' Alterar is turned off so the resets below do not re-enable Aplicar. Clearing
                    ' CodObjecto.Tag before CarregarObjecto makes it load an empty code, which
                    ' blanks the object field and the unit labels.
                    Alterar = False
                    Me.CodObjecto.Tag = ""
                    Call CarregarObjecto()
                    TipoEnergia.Text = ""
                    Kgep.Text = Format(0, "#,##0.00")
                    CustoUnitário.Text = Format(0, "#,##0.000")
                    CustoUnitário.Tag = 0
                    Me.Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closing with Cancel discards any pending edits without writing.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        DS.Clear()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel                      'termina o acesso e fecha a janela
    End Sub
    ''' <summary>
    ''' Shared by the three text boxes, so focusing any of them selects its whole content for
    ''' overtyping.
    ''' </summary>
    Private Sub CodObjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus, CustoUnitário.GotFocus, Kgep.GotFocus
        With CType(sender, TextBox)
            .SelectAll()
        End With
    End Sub

    ''' <summary>
    ''' F4 opens the same object selector as the Objecto button.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then
            Call SeleccionarObjecto()
        End If
    End Sub
    ''' <summary>
    ''' CodObjecto.Tag holds the resolved code. If the text still begins with that code it is kept;
    ''' otherwise the typed text becomes the new code. For example, Tag "AB12" with the text
    ''' overtyped as "XY" gives Tag "XY". CarregarObjecto then resolves it and rewrites the text.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If Me.CodObjecto.Text = "" Then
            Me.CodObjecto.Tag = ""
        Else
            If Me.CodObjecto.Tag <> "" Then
                If Not Me.CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    Me.CodObjecto.Tag = Me.CodObjecto.Text
                End If
            Else
                Me.CodObjecto.Tag = Me.CodObjecto.Text
            End If

        End If
        CarregarObjecto()
    End Sub
    ''' <summary>
    ''' Only reacts to user typing. Once the text stops beginning with the resolved code, the Tag is
    ''' cleared so that LostFocus takes the typed text as the new code.
    ''' </summary>
    Private Sub CodObjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If Me.CodObjecto.Tag IsNot Nothing Then
                If Not Me.CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    Me.CodObjecto.Tag = ""
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Both numeric boxes pass every keystroke through ValidarNumero, which may replace the
    ''' character.
    ''' </summary>
    Private Sub CustoUnitário_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoUnitário.KeyPress, Kgep.KeyPress
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)                        'Só aceita números

    End Sub
    ''' <summary>
    ''' A numeric entry is kept raw in Tag and redisplayed with three decimals; with comma grouping,
    ''' 1234.5 shows as 1,234.500. A non-numeric entry leaves Tag empty and its text as typed, so
    ''' ValidarDados rejects it.
    ''' </summary>
    Private Sub CustoUnitário_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoUnitário.LostFocus
        If IsNumeric(Me.CustoUnitário.Text) Then
            Me.CustoUnitário.Tag = CustoUnitário.Text
            Me.CustoUnitário.Text = Format(CDbl(CustoUnitário.Tag), "#,##0.000")
        Else
            Me.CustoUnitário.Tag = ""
        End If

    End Sub

    ''' <summary>
    ''' Any user change to cost, energy type or Kgep marks the record as pending by enabling
    ''' Aplicar.
    ''' </summary>
    Private Sub CustoUnitário_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoUnitário.TextChanged, TipoEnergia.TextChanged, Kgep.TextChanged
        If Alterar Then
            Me.Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The four move handlers share one pattern. They beep at the boundary. If an edit is pending
    ''' they ask first: Yes saves (staying put if the save fails), Cancel stays, and other answers
    ''' drop the edit. They then move Reg, select the list item and reread the row keyed by the
    ''' item's text.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        If Not Reg = 0 Then                                 'Diferente do primeiro registo
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Yes
                        ' If access is refused here, the move still goes ahead without saving.
                        If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then
                            If Not GravarObjecto() Then Exit Sub
                        End If
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
                Me.Aplicar.Enabled = False
            End If

            Reg = 0
            With GestEnergia.LV1
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                ObjContador = .Items(Reg).Text
                Call LerObjecto()
            End With
            ' The indicator is one-based; Reg 0 of 5 items shows "1 / 5".
            Me.Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Jumps to index TotalReg - 1, so with 5 items Reg becomes 4 and the indicator reads "5 / 5".
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        If Not Reg = TotalReg - 1 Then
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Yes
                        If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then
                            If Not GravarObjecto() Then Exit Sub
                        End If
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
                Me.Aplicar.Enabled = False
            End If

            Reg = TotalReg - 1
            With GestEnergia.LV1
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                ObjContador = .Items(Reg).Text
                Call LerObjecto()
            End With
            Me.Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Steps one row forward, with the same save prompt as MoveFirst.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        If Not Reg = TotalReg - 1 Then
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Yes
                        If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then
                            If Not GravarObjecto() Then Exit Sub
                        End If
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
                Me.Aplicar.Enabled = False
            End If

            Reg += 1
            With GestEnergia.LV1
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                ObjContador = .Items(Reg).Text
                Call LerObjecto()
            End With
            Me.Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Steps one row back, with the same save prompt as MoveFirst.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        If Not Reg = 0 Then
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Yes
                        If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then
                            If Not GravarObjecto() Then Exit Sub
                        End If
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
                Me.Aplicar.Enabled = False
            End If


            Reg -= 1
            With GestEnergia.LV1
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                ObjContador = .Items(Reg).Text
                Call LerObjecto()
            End With
            Me.Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' After the selector closes, focus returns to the code box so the chosen object is visible for
    ''' editing.
    ''' </summary>
    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Objecto.Click
        Call SeleccionarObjecto()
        Me.CodObjecto.Focus()
    End Sub
    ''' <summary>
    ''' In open mode it saves only when an edit is pending, then closes. In insert mode it always
    ''' inserts before closing. A refused access or failed write leaves the dialog open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        If Me.Tag = "AbrirObjecto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then
                If Me.Aplicar.Enabled Then
                    If Not GravarObjecto() Then Exit Sub            'REGISTA NO FICHEIRO
                End If
                DS.Clear()
                Me.DialogResult = Windows.Forms.DialogResult.OK         'dá OK e fecha a janela
            End If
        End If

        If Me.Tag = "IncluirObjecto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then
                If IncluirObjecto() Then                                'REGISTA NO FICHEIRO
                    DS.Clear()
                    Me.DialogResult = Windows.Forms.DialogResult.OK     'dá OK e fecha a janela
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selects the whole energy type text on focus, matching the text boxes.
    ''' </summary>
    Private Sub TipoEnergia_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TipoEnergia.GotFocus
        Me.TipoEnergia.SelectAll()
    End Sub
    ''' <summary>
    ''' Needs an item selected in GestEnergia.LV1. It takes the row key from CodObjecto.Tag as it
    ''' stands when the form loads; LerObjecto then replaces the Tag with the stored value.
    ''' </summary>
    Public Sub AbrirObjecto()
        With GestEnergia.LV1
            Reg = .SelectedItems(0).Index                       'nº de registo
            TotalReg = .Items.Count
            Me.Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)      'indica no localizador

            ObjContador = CodObjecto.Tag
            Call LerObjecto()
        End With

    End Sub
    ''' <summary>
    ''' Loads RegObjecto for the code in CodObjecto.Tag. It passes "I" with the login entity code
    ''' when the login entity is tagged "CenCusto", "E" when tagged "Cliente", and empty filters
    ''' when no entity code is set. With an entity code but neither tag, no load call is made.
    ''' </summary>
    Public Sub CarregarObjecto()
        With Me.RegObjecto
            .CodObjecto = Me.CodObjecto.Tag
            If Principal.LoginEntidade.CodeText <> "" Then
                If Principal.LoginEntidade.Tag = "CenCusto" Then
                    Call Funções.CarregarObjecto(Me.RegObjecto, "I", Principal.LoginEntidade.CodeText)
                End If
                If Principal.LoginEntidade.Tag = "Cliente" Then
                    Call Funções.CarregarObjecto(Me.RegObjecto, "E", Principal.LoginEntidade.CodeText)
                End If
            Else
                Call Funções.CarregarObjecto(Me.RegObjecto, "", "")
            End If
            ' Writes back whatever code the loader left in RegObjecto, so that is the value later
            ' saved.
            Me.CodObjecto.Tag = .CodObjecto
            Me.CodObjecto.Text = .Texto.ToUpper
            ' Inactive objects are shown in grey; ValidarDados refuses to save them.
            If .Activo Then
                Me.CodObjecto.ForeColor = System.Drawing.SystemColors.WindowText
            Else
                Me.CodObjecto.ForeColor = System.Drawing.Color.Gray
            End If

            ' With a unit of "h", LBUndKgep shows the F1143 text followed by "/h", and
            ' LBUndCustoUnitário shows "h".
            If .UndFuncionamento <> "" Then
                Me.LBUndKgep.Text = Funções.LoadString("F1143") + "/" + .UndFuncionamento
                Me.LBUndCustoUnitário.Text = .UndFuncionamento
            Else
                Me.LBUndKgep.Text = Funções.LoadString("F1143")
                Me.LBUndCustoUnitário.Text = ""
            End If
        End With
    End Sub
    ''' <summary>
    ''' Validates, then updates the row matched by CodRegisto and the previous code in ObjContador,
    ''' so the object code itself can be changed. On success it advances ObjContador to the new
    ''' code, refreshes list item Reg and flags GestEnergia.RegAlterado. It returns False on a
    ''' failed validation or a failed update.
    ''' </summary>
    Public Function GravarObjecto() As Boolean
        Dim Regtxt As String = String.Empty
        Dim ParamBD(3) As ObsaRen.Functions.Param


        If ValidarDados() Then
            ParamBD(0).Campo = "CodObjeto"
            ParamBD(0).Tipo = DbType.String
            ParamBD(0).Valor = CodObjecto.Tag

            ParamBD(1).Campo = "ObjTipEng"
            ParamBD(1).Tipo = DbType.String
            ParamBD(1).Valor = TipoEnergia.Text

            ParamBD(2).Campo = "FacCovEng"
            ParamBD(2).Tipo = DbType.Double
            ' Kgep is passed as its text, while the cost is passed from Tag, the raw unformatted
            ' value.
            ParamBD(2).Valor = Kgep.Text

            ParamBD(3).Campo = "CstUntEng"
            ParamBD(3).Tipo = DbType.Double
            ParamBD(3).Valor = CustoUnitário.Tag

            ' The row is located by the old code, with ObjContador passed through FixString before
            ' being quoted into the filter.
            Regtxt = "UltAnlEng = " + CStr(CodRegisto) + " AND CodObjeto = '" + Funções.FixString(ObjContador) + "'"
            If Funções.BDActualizar("GestEngContador", ParamBD, Regtxt) Then          'actualiza registo
                ObjContador = CodObjecto.Tag

                ' Column order (code, description, unit, energy type, Kgep, cost) matches the item
                ' IncluirObjecto builds.
                With GestEnergia.LV1.Items(Reg)
                    .Text = Me.RegObjecto.CodObjecto.ToUpper
                    .SubItems(1).Text = Me.RegObjecto.DscObjecto.ToUpper
                    .SubItems(2).Text = Me.RegObjecto.UndFuncionamento.ToUpper
                    .SubItems(3).Text = Me.TipoEnergia.Text.Trim
                    .SubItems(4).Text = Me.Kgep.Text
                    .SubItems(5).Text = Format(CDbl(CustoUnitário.Text), "#,##0.000")

                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With

                GestEnergia.RegAlterado = True                          'indica que foram efectuadas alterações

                Call Funções.CarregarTipoEnergia(Me.TipoEnergia)
                Return True
            Else
                GoTo N
            End If
        Else
            Return False
        End If

N:
        Return False
    End Function
    ''' <summary>
    ''' Same validation and fields as GravarObjecto, plus UltAnlEng set to CodRegisto so the new row
    ''' belongs to the current set. On success it appends a matching list item, selects it and flags
    ''' GestEnergia.RegAlterado.
    ''' </summary>
    Public Function IncluirObjecto() As Boolean
        Dim ParamBd(4) As ObsaRen.Functions.Param

        If ValidarDados() Then
            ParamBd(0).Campo = "UltAnlEng"
            ParamBd(0).Tipo = DbType.Double
            ParamBd(0).Valor = CodRegisto

            ParamBd(1).Campo = "CodObjeto"
            ParamBd(1).Tipo = DbType.String
            ParamBd(1).Valor = CodObjecto.Tag

            ParamBd(2).Campo = "ObjTipEng"
            ParamBd(2).Tipo = DbType.String
            ParamBd(2).Valor = TipoEnergia.Text

            ParamBd(3).Campo = "FacCovEng"
            ParamBd(3).Tipo = DbType.Double
            ParamBd(3).Valor = Kgep.Text

            ParamBd(4).Campo = "CstUntEng"
            ParamBd(4).Tipo = DbType.Double
            ParamBd(4).Valor = CustoUnitário.Tag


            If Funções.BDInserir("GestEngContador", ParamBd) Then
                Dim Item As New ListViewItem                    'Inserir Registo 
                Item.Text = Me.RegObjecto.CodObjecto.ToUpper
                With Item
                    .SubItems.Add(Me.RegObjecto.DscObjecto.ToUpper)
                    .SubItems.Add(Me.RegObjecto.UndFuncionamento.ToUpper)

                    .SubItems.Add(Me.TipoEnergia.Text.Trim)
                    .SubItems.Add(Me.Kgep.Text)
                    .SubItems.Add(Format(CDbl(CustoUnitário.Text), "#,##0.000"))
                End With
                GestEnergia.LV1.Items.Add(Item)                    'acrescenta registo

                'localiza registo e apresenta confirmação de adição
                Item = GestEnergia.LV1.FindItemWithText(Me.CodObjecto.Tag, False, 0, False)
                If Not IsNothing(Item) Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If
                GestEnergia.RegAlterado = True                     'indica que foram efectuadas alterações
                Return True
            Else
                ' A failed insert returns False, so callers keep the dialog open.
                GoTo N
            End If
        Else
            Return False
        End If

N:
        Return False
    End Function
    ''' <summary>
    ''' Reads the row for CodRegisto and ObjContador into the controls with Alterar off, so loading
    ''' does not enable Aplicar. If no row comes back, the controls keep their previous values. Any
    ''' error while filling is shown in the ObsaRen.Erro dialog.
    ''' </summary>
    Public Sub LerObjecto()
        Dim sql As String = String.Empty

        Alterar = False
        sql = "SELECT CodObjeto, ObjTipEng, FacCovEng, CstUntEng FROM GestEngContador WHERE UltAnlEng = " + CStr(CodRegisto) + " AND CodObjeto = '" + Funções.FixString(ObjContador) + "'"
        DS = Funções.BDSelect(sql)
        If Not DS.Tables.Count = 0 Then
            If Not DS.Tables(0).Rows.Count = 0 Then
                With DS.Tables(0).Rows(0)
                    Try
                        ' The stored code must reach CodObjecto.Tag before CarregarObjecto, which
                        ' resolves it into the object text and units.
                        CodObjecto.Tag = IIf(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                        Call CarregarObjecto()

                        If Not .IsNull("ObjTipEng") Then                                        'carrega Tipo de Energia                              
                            ' FindStringExact returns -1 when the stored type is not in the list.
                            ' In that case the value is written as free text instead of selecting
                            ' an entry.
                            If Not TipoEnergia.FindStringExact(.Item("ObjTipEng")) = -1 Then                                          'existe na lista
                                TipoEnergia.SelectedIndex = TipoEnergia.FindStringExact(.Item("ObjTipEng"))
                            Else                                                                    'não existe na lista
                                TipoEnergia.Text = .Item("ObjTipEng")
                            End If
                        Else
                            TipoEnergia.Text = ""
                        End If

                        If Not .IsNull("FacCovEng") Then                                        'carrega Factor de Conversão
                            Kgep.Text = .Item("FacCovEng")
                        Else
                            ' A null factor shows as 0.00 and a null cost as 0.000, so validation
                            ' passes if the user saves without touching them.
                            Kgep.Text = Format(0, "#,##0.00")
                        End If

                        If Not .IsNull("CstUntEng") Then                                      'carrega Custo Unitário
                            CustoUnitário.Tag = .Item("CstUntEng")
                        Else
                            CustoUnitário.Tag = 0
                        End If
                        CustoUnitário.Text = Format(CDbl(CustoUnitário.Tag), "#,##0.000")


                    Catch ex As Exception
                        With New ObsaRen.Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End With
            End If
        End If

        DS.Clear()
        Alterar = True
    End Sub
    ''' <summary>
    ''' Shows the shared Principal.SelObjectos selector in single-choice mode. On OK it takes the
    ''' first selected item's text as the code and resolves it. The local Reg hides the field of the
    ''' same name inside this block.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            .ShowDialog()
            Windows.Forms.Application.DoEvents()            'actualiza janelas
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                Dim Reg As ListView = .LVParam
                Me.CodObjecto.Tag = Reg.SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Checks run in order and stop at the first failure, which shows a message, focuses the
    ''' offending control and returns False.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim Objecto As String = String.Empty

        ' "<-->" is rejected like an empty code.
        If CodObjecto.Text.Trim = String.Empty Or CodObjecto.Text.Trim = "" Or CodObjecto.Text.Trim = "<-->" Then         'validação do Objecto
            MsgBox(Funções.LoadString("F0193"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            CodObjecto.Focus()
            Return False
        End If

        If Not Me.RegObjecto.Activo Then
            ' Products "AWW" and "AWWE" get message F3141 for an inactive object; all other
            ' products get F3140.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                MsgBox(Funções.LoadString("F3141"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Else
                MsgBox(Funções.LoadString("F3140"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If

            CodObjecto.Focus()
            Return False
        End If

        ' The duplicate lookup runs only when the code differs from the stored one, so an
        ' unchanged record is not reported as its own duplicate. In insert mode ObjContador is
        ' empty, so every new code is checked.
        If CodObjecto.Tag <> ObjContador Then
            Objecto = "SELECT CodObjeto FROM GestEngContador WHERE UltAnlEng = " + CStr(CodRegisto) + " AND CodObjeto = '" + Funções.FixString(CodObjecto.Tag) + "'"
            DS = Funções.BDSelect(Objecto)
            If Not DS.Tables.Count = 0 Then
                If Not DS.Tables(0).Rows.Count = 0 Then
                    MsgBox(Funções.LoadString("F1198"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    CodObjecto.Focus()
                    DS.Clear()
                    Return False

                End If
            End If
            DS.Clear()
        End If

        If TipoEnergia.Text.Trim = "" Then                                                                                    'validação do Tipo de Energia
            MsgBox(Funções.LoadString("F1231"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            TipoEnergia.Focus()
            Return False
        End If

        ' The energy type may hold at most 30 characters; a 31-character entry is refused.
        If TipoEnergia.Text.Length > 30 Then
            MsgBox(Funções.LoadString("F1232"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            TipoEnergia.Focus()
            Return False
        End If

        If Kgep.Text.Trim = "" Then                                                                                             'validação do Kgep
            MsgBox(Funções.LoadString("F1199"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            Kgep.Focus()
            Return False
        End If
        ' Kgep must be numeric as typed, because its text is what GravarObjecto and IncluirObjecto
        ' send.
        If Not IsNumeric(Kgep.Text) Then
            MsgBox(Funções.LoadString("F1200"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Kgep.Focus()
            Return False
        End If

        If CustoUnitário.Text.Trim = "" Then                                                                                    'validação do Custo Unitário
            MsgBox(Funções.LoadString("F1201"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            CustoUnitário.Focus()
            Return False
        End If
        ' Only the displayed cost text is checked here, though the value written comes from
        ' CustoUnitário.Tag.
        If Not IsNumeric(CustoUnitário.Text) Then
            MsgBox(Funções.LoadString("F0782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoUnitário.Focus()
            Return False
        End If

        Return True

    End Function
End Class
