' A Windows Forms search-filter form for assets, covering the filter's list handling, reloading,
' reset and an extra condition clause. Clients, locations, systems and cost centres each use a
' code list kept in step with a combo box. Item 0 of each combo is a blank entry, so combo index i
' matches code index i - 1. The Carregar routines rebuild each combo from its codes by looking up
' display text, and LimparFiltro resets every field and calls some of them. The tab handlers
' record the previous tab in TB1.Tag and hide its page, and they block the characteristics tabs
' until an asset type is chosen.
Imports ObsaRen

Partial Public Class ConjuntoObjectos
    Inherits System.Windows.Forms.Form

#Region "Limpar(s).MouseDown - Remove the selected entry from the list"
    ''' <summary>
    ''' Acts only on the left button. A real entry (index 1 or more) is removed from both the code
    ''' list and the combo, and a nearby entry is then selected. Example: the items are blank, A, B,
    ''' C and C (index 3) is selected; after removal the count is 3, which equals the old index, so
    ''' B (index 2) is selected. If A (index 1) was selected, the count 3 is greater than 1, so
    ''' index 1, now B, is selected. With nothing or the blank entry selected, only the typed text
    ''' is cleared.
    ''' </summary>
    Private Sub LimparCliente_MouseDown(sender As Object, e As MouseEventArgs) Handles LimparCliente.MouseDown
        Dim Indice As Integer = 0 : If e.Button <> MouseButtons.Left Then Exit Sub
        If CBCodCliente.SelectedIndex <> -1 And CBCodCliente.SelectedIndex <> 0 Then
            Indice = CBCodCliente.SelectedIndex
            ' The code list has no blank entry, so its index is one less than the combo's.
            CodCliente.RemoveAt(CBCodCliente.SelectedIndex - 1)
            CBCodCliente.Items.RemoveAt(CBCodCliente.SelectedIndex)
            If CBCodCliente.Items.Count >= Indice Then
                If CBCodCliente.Items.Count = Indice Then
                    CBCodCliente.SelectedIndex = Indice - 1
                Else
                    CBCodCliente.SelectedIndex = Indice
                End If
            Else
                CBCodCliente.SelectedIndex = -1
            End If
        Else
            CBCodCliente.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same removal and reselection as for clients, applied to the location code list and its
    ''' combo.
    ''' </summary>
    Private Sub LimparLocal_MouseDown(sender As Object, e As MouseEventArgs) Handles LimparLocal.MouseDown
        Dim Indice As Integer = 0 : If e.Button <> MouseButtons.Left Then Exit Sub
        If CBLocal.SelectedIndex <> -1 And CBLocal.SelectedIndex <> 0 Then
            Indice = CBLocal.SelectedIndex
            CodLocalizacao.RemoveAt(CBLocal.SelectedIndex - 1)
            CBLocal.Items.RemoveAt(CBLocal.SelectedIndex)
            If CBLocal.Items.Count >= Indice Then
                If CBLocal.Items.Count = Indice Then
                    CBLocal.SelectedIndex = Indice - 1
                Else
                    CBLocal.SelectedIndex = Indice
                End If
            Else
                CBLocal.SelectedIndex = -1
            End If
        Else
            CBLocal.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same removal and reselection as for clients, applied to the system code list and its combo.
    ''' </summary>
    Private Sub LimparSistema_MouseDown(sender As Object, e As MouseEventArgs) Handles LimparSistema.MouseDown
        Dim Indice As Integer = 0 : If e.Button <> MouseButtons.Left Then Exit Sub
        If CBSistema.SelectedIndex <> -1 And CBSistema.SelectedIndex <> 0 Then
            Indice = CBSistema.SelectedIndex
            CodSistema.RemoveAt(CBSistema.SelectedIndex - 1)
            CBSistema.Items.RemoveAt(CBSistema.SelectedIndex)
            If CBSistema.Items.Count >= Indice Then
                If CBSistema.Items.Count = Indice Then
                    CBSistema.SelectedIndex = Indice - 1
                Else
                    CBSistema.SelectedIndex = Indice
                End If
            Else
                CBSistema.SelectedIndex = -1
            End If
        Else
            CBSistema.Text = ""
        End If
    End Sub
#End Region

#Region "Local.Click - Load locations"
    ''' <summary>
    ''' Runs the location selection, then puts focus on the combo that shows the result.
    ''' </summary>
    Private Sub Local_Click(sender As Object, e As EventArgs) Handles Local.Click
        SeleccionarLocalizacao()
        CBLocal.Focus()
    End Sub
#End Region

#Region "Procurar.Click(s) - Call the procedure to search for assets in the database"
    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        ' With an empty form Tag the search runs inside this form; otherwise the form acts as a
        ' dialog and closes with OK, leaving its filter fields for the caller.
        If Me.Tag = "" Then
            ProcurarRegistos()
        Else
            DialogResult = DialogResult.OK
        End If
    End Sub
#End Region

#Region "Responsável.Click - Load assets responsible"
    Private Sub Responsável_Click(sender As Object, e As EventArgs) Handles Responsavel.Click
        SeleccionarResponsável()
        CodResponsavel.Focus()
    End Sub
#End Region

#Region "Sistema.Click - Open list of system"
    Private Sub Sistema_Click(sender As Object, e As EventArgs) Handles Sistema.Click
        SeleccionarSistema()
        CBSistema.Focus()
    End Sub
#End Region

#Region "TB1.Selected(s) - Hide the previously selected tab"
    ''' <summary>
    ''' Focus reaches the tab control before the new tab is selected, so Tag still holds the tab
    ''' that was showing.
    ''' </summary>
    Private Sub TB1_GotFocus(sender As Object, e As EventArgs) Handles TB1.GotFocus
        TB1.Tag = TB1.SelectedIndex
    End Sub
    ''' <summary>
    ''' Hides the page for the tab index saved in Tag (0, 1 or 2), then lets pending window messages
    ''' run so the screen repaints before the new page shows.
    ''' </summary>
    Private Sub TB1_Selected(sender As Object, e As TabControlEventArgs) Handles TB1.Selected
        If TB1.Tag = 0 Then
            TBIdentificacao.Hide()
        ElseIf TB1.Tag = 1 Then
            TBCaract01.Hide()
        ElseIf TB1.Tag = 2 Then
            TBCaract02.Hide()
        End If
        Application.DoEvents()
    End Sub
#End Region

#Region "TB1.Selecting - Check if the type of element has been previously selected"
    ''' <summary>
    ''' While no asset type code is set, selecting tab 1 or 2 is cancelled with a message, and focus
    ''' returns to the asset type on tab 0. The labels on those tabs are filled from the asset type
    ''' by CarregarTipoObjecto.
    ''' </summary>
    Private Sub TB1_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles TB1.Selecting
        If CodTipoObjecto.Tag = "" Then
            If e.Action = TabControlAction.Selecting Then
                If e.TabPageIndex = 1 Or e.TabPageIndex = 2 Then
                    MsgBox(Funções.LoadString("F0624"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    e.Cancel = True
                    TB1.SelectedIndex = 0 : CodTipoObjecto.Focus()
                End If
            End If
        End If
    End Sub
#End Region

#Region "TipoObjecto.Click - Open list of asset types"
    Private Sub TipoObjecto_Click(sender As Object, e As EventArgs) Handles TipoObjecto.Click
        SeleccionarTipoObjecto()
        CodTipoObjecto.Focus()
    End Sub
#End Region

#Region "CarregarCentroCusto() - Load a cost centre"
    ''' <summary>
    ''' Rebuilds the cost-centre combo from the codes in CodCenCusto. The codes are sorted and
    ''' copied out, both lists are cleared and the blank item is re-added. Each code is then looked
    ''' up and added back to the list and combo together only if the lookup leaves a non-empty code.
    ''' Example: codes B and A give the combo items blank, text of A, text of B. The lookup is
    ''' scoped by the logged-in entity code when one is set, otherwise by the user.
    ''' </summary>
    Public Sub CarregarCentroCusto()
        Dim Indice As Integer = 0 : Dim Lista() As String = Nothing

        ' For an empty code list this gives a zero-length array, so the loop below does nothing
        ' and only the blank item remains.
        ReDim Lista(CodCenCusto.Count - 1)
        CodCenCusto.Sort() : CodCenCusto.CopyTo(Lista) : CBCodCenCusto.Items.Clear()
        CBCodCenCusto.Items.Add("") : CodCenCusto.Clear()

        For Indice = 0 To Lista.Length - 1
            With RegCentroCusto
                .CodCenCusto = Lista(Indice)

                If Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
                End If

                ' Codes the lookup leaves empty are dropped, and both lists stay aligned because
                ' they only grow together here.
                If .CodCenCusto <> "" Then
                    CodCenCusto.Add(.CodCenCusto) : CBCodCenCusto.Items.Add(.Texto.ToUpper)
                End If

            End With
        Next
    End Sub
#End Region

#Region "CarregarCliente() - Load a client"
    ''' <summary>
    ''' Same rebuild as for cost centres, using the client lookup with the same entity-or-user
    ''' scoping.
    ''' </summary>
    Public Sub CarregarCliente()
        Dim Indice As Integer = 0 : Dim Lista() As String = Nothing

        ReDim Lista(CodCliente.Count - 1)
        CodCliente.Sort() : CodCliente.CopyTo(Lista) : CBCodCliente.Items.Clear()
        CBCodCliente.Items.Add("") : CodCliente.Clear()

        For Indice = 0 To Lista.Length - 1
            With RegCliente
                .CodCliente = Lista(Indice)
                If Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarCliente(RegCliente, Principal.Utilizador)
                End If
                If .CodCliente <> "" Then
                    CodCliente.Add(.CodCliente) : CBCodCliente.Items.Add(.Texto.ToUpper)
                End If
            End With
        Next
    End Sub
#End Region

#Region "CarregarFamilia() - Load asset family"
    ''' <summary>
    ''' The family code lives in Tag and its upper-cased description in Text, and both are rewritten
    ''' from the record after the lookup.
    ''' </summary>
    Public Sub CarregarFamilia()
        With RegFamilia
            .CodFamilia = CodFamilia.Tag
            Parametros.CarregarFamilia(RegFamilia)
            CodFamilia.Tag = .CodFamilia
            CodFamilia.Text = .Texto.ToUpper
        End With
    End Sub
#End Region

#Region "CarregarFornecedor() - Load supplier"
    ''' <summary>
    ''' Same Tag and Text pattern as the family, for the supplier.
    ''' </summary>
    Public Sub CarregarFornecedor()
        With RegFornecedor
            .CodFornecedor = CodFornecedor.Tag
            Funções.CarregarFornecedor(RegFornecedor)
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With
    End Sub
#End Region

#Region "CarregarLocalizacao() - Load localization"
    ''' <summary>
    ''' Same sort, look up and re-add pattern as the other lists, but the location lookup receives
    ''' no entity or user scope.
    ''' </summary>
    Public Sub CarregarLocalizacao()
        Dim Lista() As String = Nothing

        ReDim Lista(CodLocalizacao.Count - 1) : CodLocalizacao.Sort() : CodLocalizacao.CopyTo(Lista)
        CBLocal.Items.Clear() : CBLocal.Items.Add("") : CodLocalizacao.Clear()

        For Each Item As String In Lista
            With RegLocalizacao
                .CodLocalizacao = Item : Parametros.CarregarLocalObjecto(RegLocalizacao)
                If .CodLocalizacao <> "" Then
                    CodLocalizacao.Add(.CodLocalizacao) : CBLocal.Items.Add(.Texto.ToUpper)
                End If
            End With
        Next
    End Sub
#End Region

#Region "CarregarResponsavel() - Load assets responsible"
    ''' <summary>
    ''' The employee lookup is scoped by the login entity: "CenCusto" with a code passes "I" and the
    ''' code, "Cliente" with a code passes "E" and the code, and anything else passes the user.
    ''' </summary>
    Public Sub CarregarResponsável()
        With RegResponsável
            .CodFuncionario = CodResponsavel.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegResponsável, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegResponsável, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegResponsável, Principal.Utilizador)
            End If
            CodResponsavel.Tag = .CodFuncionario
            CodResponsavel.Text = .Texto.ToUpper
            ' An inactive person is shown in grey only for products "AWW", "IWW" and "MWW"; in
            ' every other case the normal text colour is restored.
            If .Inactivo Then
                If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                    CodResponsavel.ForeColor = Color.Gray
                Else
                    CodResponsavel.ForeColor = SystemColors.ControlText
                End If
            Else
                CodResponsavel.ForeColor = SystemColors.ControlText
            End If
        End With
    End Sub
#End Region

#Region "CarregarSistema() - Load a system"
    ''' <summary>
    ''' Same rebuild as for cost centres, but the system lookup is always scoped by the user.
    ''' </summary>
    Public Sub CarregarSistema()
        Dim Indice As Integer = 0 : Dim Lista() As String = Nothing

        ReDim Lista(CodSistema.Count - 1)
        CodSistema.Sort() : CodSistema.CopyTo(Lista) : CBSistema.Items.Clear()
        CBSistema.Items.Add("") : CodSistema.Clear()

        For Indice = 0 To Lista.Length - 1
            With RegSistema
                .CodSistema = Lista(Indice)
                Parametros.CarregarSistema(RegSistema, Principal.Utilizador)
                If .CodSistema <> "" Then
                    CodSistema.Add(.CodSistema) : CBSistema.Items.Add(.Texto.ToUpper)
                End If
            End With
        Next
    End Sub
#End Region

#Region "CarregarTipoObjecto(Car1...) - Load asset type and its characteristics"
    ''' <summary>
    ''' Copies the type's description and its 40 characteristic captions into the labels.
    ''' LimparFiltro calls this with an empty Tag to reset those labels.
    ''' </summary>
    Public Sub CarregarTipoObjecto()
        With RegTipoObjecto
            .CodTipoObjecto = CodTipoObjecto.Tag
            Parametros.CarregarTipoObjecto(RegTipoObjecto)
            CodTipoObjecto.Tag = .CodTipoObjecto
            CodTipoObjecto.Text = .Texto.ToUpper
            LBCar01.Text = .Car01 : LBCar02.Text = .Car02 : LBCar03.Text = .Car03
            LBCar04.Text = .Car04 : LBCar05.Text = .Car05 : LBCar06.Text = .Car06
            LBCar07.Text = .Car07 : LBCar08.Text = .Car08 : LBCar09.Text = .Car09
            LBCar10.Text = .Car10 : LBCar11.Text = .Car11 : LBCar12.Text = .Car12
            LBCar13.Text = .Car13 : LBCar14.Text = .Car14 : LBCar15.Text = .Car15
            LBCar16.Text = .Car16 : LBCar17.Text = .Car17 : LBCar18.Text = .Car18
            LBCar19.Text = .Car19 : LBCar20.Text = .Car20 : LBCar21.Text = .Car21
            LBCar22.Text = .Car22 : LBCar23.Text = .Car23 : LBCar24.Text = .Car24
            LBCar25.Text = .Car25 : LBCar26.Text = .Car26 : LBCar27.Text = .Car27
            LBCar28.Text = .Car28 : LBCar29.Text = .Car29 : LBCar30.Text = .Car30
            LBCar31.Text = .Car31 : LBCar32.Text = .Car32 : LBCar33.Text = .Car33
            LBCar34.Text = .Car34 : LBCar35.Text = .Car35 : LBCar36.Text = .Car36
            LBCar37.Text = .Car37 : LBCar38.Text = .Car38 : LBCar39.Text = .Car39
            LBCar40.Text = .Car40
        End With
    End Sub
#End Region

#Region "LimparFiltro() - Clear filter"
    ''' <summary>
    ''' Passes the current product to the three helper modules before any lookup runs, because the
    ''' Carregar routines used below depend on them.
    ''' </summary>
    Public Sub LimparFiltro()
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        CodObjecto.Text = "" : DscObjecto.Text = ""
        DataObjDe.DateValue = ""
        DataObjA.DateValue = ""
        CodEstruturado.Text = ""
        CodMatricula.Text = ""
        CodEMM.Text = ""
        CodUtilizador01.Text = ""
        CodUtilizador02.Text = ""
        CodSistema.Clear() : CBSistema.Items.Clear() : CBSistema.Items.Add("") : CBSistema.Text = ""
        CodTipoObjecto.Tag = "" : CarregarTipoObjecto()
        CodCenCusto.Clear() : CBCodCenCusto.Items.Clear() : CBCodCenCusto.Items.Add("") : CBCodCenCusto.Text = ""

        ' The login cost centre is preset only while the form is not yet visible. A reset done
        ' while the form is open leaves it unchecked, but the client option is still disabled for
        ' a cost-centre login, so the two stay mutually exclusive.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" And Not Visible Then
            CBCentroCusto.Checked = True
            CodCenCusto.Add(Principal.LoginEntidade.CodeText)
            CarregarCentroCusto() : CBCliente.Enabled = False
        Else
            CBCentroCusto.Checked = False
            CBCliente.Enabled = Not (Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "")
        End If

        ' Cleared after the cost-centre block, so a client login can then be preset in the same
        ' way.
        CodCliente.Clear() : CBCodCliente.Items.Clear() : CBCodCliente.Items.Add("") : CBCodCliente.Text = ""

        ' Mirror of the cost-centre case: a client login presets the client list before first
        ' display and disables the cost-centre option in every case.
        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" And Not Visible Then
            CBCliente.Checked = True
            CodCliente.Add(Principal.LoginEntidade.CodeText) : CarregarCliente()

            CBCentroCusto.Enabled = False
        Else
            CBCentroCusto.Enabled = Not (Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "")
            CBCliente.Checked = False
        End If

        CodLocalizacao.Clear() : CBLocal.Items.Clear() : CBLocal.Items.Add("") : CBLocal.Text = ""
        CodResponsavel.Tag = "" : CodResponsavel.Text = ""
        CodFornecedor.Tag = "" : CodFornecedor.Text = ""
        CodFamilia.Tag = "" : CodFamilia.Text = ""
        ' While the form is shown, only enabled vehicle and DMM boxes are unchecked, so a box that
        ' is disabled keeps its checked state.
        If Visible Then
            If CBViatura.Enabled Then CBViatura.Checked = False
            If CBDMM.Enabled Then CBDMM.Checked = False
        Else
            CBViatura.Checked = False
            CBDMM.Checked = False
        End If

        CBDisponivel.Checked = False
        CBIndisponivel.Checked = False
        CBFerramenta.Checked = False
        CBEmManutencao.Checked = False
        CBInactivo.Checked = False
        CBContrato.Checked = False
        CBGarantia.Checked = False
        CBSoPais.Checked = False
        CBSemPlanos.Checked = False
        ' Selects the first item of each list only when the list has items, because setting index
        ' 0 on an empty list would throw.
        If CBCriticidade.Items.Count <> 0 Then CBCriticidade.SelectedIndex = 0
        If EstadoCalibracao.Items.Count <> 0 Then EstadoCalibracao.SelectedIndex = 0
        Car01.Text = ""
        Car02.Text = ""
        Car03.Text = ""
        Car04.Text = ""
        Car05.Text = ""
        Car06.Text = ""
        Car07.Text = ""
        Car08.Text = ""
        Car09.Text = ""
        Car10.Text = ""
        Car11.Text = ""
        Car12.Text = ""
        Car13.Text = ""
        Car14.Text = ""
        Car15.Text = ""
        Car16.Text = ""
        Car17.Text = ""
        Car18.Text = ""
        Car19.Text = ""
        Car20.Text = ""
        Car21.Text = ""
        Car22.Text = ""
        Car23.Text = ""
        Car24.Text = ""
        Car25.Text = ""
        Car26.Text = ""
        Car27.Text = ""
        Car28.Text = ""
        Car29.Text = ""
        Car30.Text = ""
        Car31.Text = ""
        Car32.Text = ""
        Car33.Text = ""
        Car34.Text = ""
        Car35.Text = ""
        Car36.Text = ""
        Car37.Text = ""
        Car38.Text = ""
        Car39.Text = ""
        Car40.Text = ""
        ' Returns to the first tab, which also triggers the tab handlers above.
        TB1.SelectedIndex = 0
    End Sub
#End Region

#Region "ProcurarObjectosSemPlanos(Condicao) - Search for assets without plans"
    ''' <summary>
    ''' Takes the text of Condicao from "WHERE" onward and runs it against a join of assets with
    ''' cost centres, employees, suppliers and their link tables to get the distinct asset codes. It
    ''' returns a clause such as "AND ({Objectos.CodObjeto} = 'X' OR {Objectos.CodObjeto} = 'Y' ) ".
    ''' If Condicao has no "WHERE", or the query returns no table or no rows, it returns an empty
    ''' string.
    ''' </summary>
    Public Function ProcurarObjectosSemPlanos(Condicao As String) As String
        Dim SQLExt As String = String.Empty
        Dim Registos As New DataSet
        Dim ValoresExt As String = String.Empty

        ' IndexOf here is case-sensitive, so a lowercase "where" is not found and the result stays
        ' empty.
        If Condicao.IndexOf("WHERE") <> -1 Then
            SQLExt = "SELECT DISTINCT Objectos.CodObjeto FROM ((((((Objectos LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Funcionario ON Objectos.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Forneced ON Objectos.CodCliNte = Forneced.CodForNcd) LEFT JOIN CencustoFunc ON Objectos.CodCenCst = CencustoFunc.CodCenCst) LEFT JOIN ClienteFunc ON Objectos.CodCliNte = ClienteFunc.CodForNcd) LEFT JOIN SistemasFunc ON Objectos.CodSistem = SistemasFunc.CodSistem) " & Condicao.Substring(Condicao.IndexOf("WHERE"))
            Registos = Funções.BDSelect(SQLExt)
            If Not Registos.Tables.Count = 0 Then
                If Not Registos.Tables(0).Rows.Count = 0 Then
                    Try
                        ValoresExt = "AND ("

                        For Each LinhaActual As DataRow In Registos.Tables(0).Rows
                            If Not LinhaActual.IsNull("CodObjeto") Then
                                If LinhaActual.Item("CodObjeto") <> "" Then
                                    ' The first accepted code follows the opening bracket
                                    ' directly; each later one is joined with OR.
                                    If ValoresExt = "AND (" Then
                                        ' Quotes in each code pass through Funções.FixString
                                        ' before being put in the literal.
                                        ValoresExt &= "{Objectos.CodObjeto} = '" & Funções.FixString(LinhaActual.Item("CodObjeto")) & "' "
                                    Else
                                        ValoresExt &= "OR {Objectos.CodObjeto} = '" & Funções.FixString(LinhaActual.Item("CodObjeto")) & "' "
                                    End If
                                End If
                            End If
                        Next

                        ValoresExt &= ") "
                    Catch ex As Exception
                    End Try
                End If
            End If

            ' Frees the rows of the lookup result once the clause has been built.
            Registos.Clear()
        End If

        Return ValoresExt
    End Function
#End Region

End Class
