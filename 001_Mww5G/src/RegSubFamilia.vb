' Provides a dialog that edits an existing material sub-family or adds a new one under a class and
' family, storing a description in 21 language slots and ten CarTip text fields in table ARQ03.
' The form's Tag selects the mode at load and again on every button press. The caller must set
' CodClasse and CodFamilia, select the relevant node in the main tree and, for editing, fill the
' code box beforehand. Every save first runs ValidarDados, which folds the typed description into
' the shared DscParam; then GravarSubFamilia updates or IncluirSubFamilia inserts. An insert also
' links the new sub-family to users and adds it to the tree.
Imports ObsaRen

''' <summary>
''' Two Tag values drive all behaviour, "AlterarSubFamilia" and "IncluirSubFamilia". With any other
''' Tag the labels are still localized, but the caption and code length are not set. OK and Aplicar
''' do nothing, and Ctrl+T still opens the language editor.
''' </summary>
Public Class RegSubFamilia

#Region " Declarações Globais "

    'Propriedades públicas
    Public CodClasse As String = String.Empty
    ''' <summary>
    ''' Keys of the parent class and family, set by the caller before the form is shown. Every
    ''' SELECT, UPDATE and INSERT in this class filters on these values or stores them.
    ''' </summary>
    Public CodFamilia As String = String.Empty

    'Funções / Propriedades
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    'Variáveis privadas
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Holds the description in all 21 language slots. It is filled from the database in edit mode,
    ''' edited through the ParamIdioma dialog, and sent whole to the UPDATE or INSERT. The PT slot
    ''' goes to column DscSubFml.
    ''' </summary>
    Private DscParam As New DscIdioma
    ''' <summary>
    ''' Index of the user's language, replaced from Propriedades at load. Index 2, and any value
    ''' outside 0 to 20, maps to the PT slot in every language branch of this class.
    ''' </summary>
    Private Idioma As Int32 = 2
    ''' <summary>
    ''' Supplies NroCodSubFamilia, which caps the code box length in both modes.
    ''' </summary>
    Private MateriaisParam As New MateriaisParam

    'Variável com Informação
    Private Node As TreeNode

#End Region

#Region " Carregamento do Form "

    ' ##########################################################################################################################
    Private Sub RegSubFamilia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Ler Idioma Utilizador
        Idioma = Propriedades.Idioma
        ' Language and materials settings are read before the mode blocks below, which need
        ' MateriaisParam for the code length.
        MateriaisParam = Propriedades.MateriaisParam
        ' Labels, group caption and button texts come from string keys resolved by
        ' Funções.LoadString, so the form appears in the user's language; the two field labels get
        ' a trailing colon.
        With Funções
            'Inicializar Objectos no Idioma Utilizado
            LBCodigo.Text = .LoadString("F0181") & ":"
            LBDescricao.Text = .LoadString("F0137") & ":"
            GBCaract.Text = .LoadString("F0623")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        'Alterar Sub-Famílias de Materiais
        If Me.Tag = "AlterarSubFamilia" Then

            'Carregar Caption da Form
            Me.Text = Funções.LoadString("F0163")

            'Comprimento do Campo Código
            Me.Codigo.MaxLength = MateriaisParam.NroCodSubFamilia
            ' In edit mode the code is the record key: LerSubFamilia reads, and GravarSubFamilia
            ' updates, the row matching Codigo.Text, so the caller fills it before load and it
            ' stays read-only. In this mode Node is the sub-family's own tree node, which a save
            ' relabels. In insert mode Node is the parent under which IncluirSubFamilia adds
            ' children.
            Me.Codigo.Enabled = False

            'Sub-Família Seleccionada
            Node = Principal.SelNormaMateriais.TVParam.SelectedNode

            'Leitura da Sub-Família
            LerSubFamilia()

            'Desactivar Botão Aplicar
            Me.Aplicar.Enabled = False

        End If

        'Incluir Sub-Famílias de Materiais
        If Me.Tag = "IncluirSubFamilia" Then

            'Carregar Caption da Form
            Me.Text = Funções.LoadString("F0438")

            'Comprimento do Campo Código
            Me.Codigo.MaxLength = MateriaisParam.NroCodSubFamilia

            'Sub-Família Seleccionada
            Node = Principal.SelNormaMateriais.TVParam.SelectedNode

            'Desactivar Botão Aplicar
            Me.Aplicar.Enabled = False

        End If

    End Sub
    ' ##########################################################################################################################

#End Region

#Region "Botões"

    ''' <summary>
    ''' Saves without closing. In edit mode Aplicar is disabled again after a good save until the
    ''' next text change. In insert mode the fields are cleared so another sub-family can be added
    ''' under the same parent Node.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        'Gravar Alterações com Verificação do Acesso
        'WIZ401 - Família e Sub-Família de Materiais
        If Me.Tag = "AlterarSubFamilia" Then
            ' Access right WIZ401 for Principal.Utilizador is checked at every save, not once at
            ' load; a denial skips the save and leaves the form as it was.
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ401", True) Then
                ' GravarSubFamilia returns False on a validation or update failure, so Aplicar
                ' stays enabled and the user can correct the fields and retry.
                If GravarSubFamilia() Then
                    'Desactivar Botão Aplicar
                    Me.Aplicar.Enabled = False
                End If
            End If
        End If

        'Incluir Sub-Famílias com Verificação do Acesso
        'WIZ401 - Família e Sub-Família de Materiais
        If Me.Tag = "IncluirSubFamilia" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ401", True) Then
                ' On success the form is reset for the next entry instead of being closed; on
                ' failure the typed values stay in place.
                If IncluirSubFamilia() Then
                    ' Alterar is dropped first so that clearing the twelve text boxes below does
                    ' not let TextChanged re-enable Aplicar for an empty form.
                    Alterar = False
                    Me.Codigo.Text = ""
                    Me.Descricao.Text = ""
                    ' The ten CarTip boxes are cleared as well, so none of their values carries
                    ' over to the next sub-family.
                    Car01.Text = "" : Car02.Text = "" : Car03.Text = "" : Car04.Text = "" : Car05.Text = ""
                    Car06.Text = "" : Car07.Text = "" : Car08.Text = "" : Car09.Text = "" : Car10.Text = ""
                    ' A fresh DscParam keeps the translations of the sub-family just inserted from
                    ' being saved again with the next one.
                    DscParam = New DscIdioma
                    ' Aplicar stays off until the user types something for the next entry.
                    Me.Aplicar.Enabled = False
                    ' Restored so that typing the next entry enables Aplicar again through
                    ' TextChanged.
                    Alterar = True
                End If
            End If
        End If

    End Sub

    ' ##########################################################################################################################
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        ' For a form shown modally, setting DialogResult closes it; nothing is saved and no tree
        ' node changes.
        Me.DialogResult = DialogResult.Cancel

    End Sub
    ' ##########################################################################################################################

    ' ##########################################################################################################################
    Private Sub Codigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Codigo.GotFocus, Descricao.GotFocus, Car01.GotFocus, Car02.GotFocus, Car03.GotFocus, Car04.GotFocus, Car05.GotFocus, Car06.GotFocus, Car07.GotFocus, Car08.GotFocus, Car09.GotFocus, Car10.GotFocus
        ' Shared by all twelve text boxes: focusing one selects its whole content so typing
        ' replaces it. The sender is cast to TextBox, so only TextBox controls may be attached to
        ' this handler.
        CType(sender, System.Windows.Forms.TextBox).SelectAll()
    End Sub
    ' ##########################################################################################################################

    ' ##########################################################################################################################
    Private Sub Codigo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Codigo.TextChanged, Descricao.TextChanged, Car01.TextChanged, Car02.TextChanged, Car03.TextChanged, Car04.TextChanged, Car05.TextChanged, Car06.TextChanged, Car07.TextChanged, Car08.TextChanged, Car09.TextChanged, Car10.TextChanged
        ' Any edit in the twelve boxes makes Aplicar available, unless Alterar is False during a
        ' programmatic fill or clear.
        If Alterar Then Aplicar.Enabled = True
    End Sub
    ' ##########################################################################################################################

    ' ##########################################################################################################################
    Private Sub Descricao_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Descricao.KeyDown
        'Parametrização Multi-Idioma
        If e.Control And e.KeyCode = Keys.T Then

            'Incluir Sub-Famílias
            If Me.Tag = "IncluirSubFamilia" Then
                ' Ctrl+T opens the multi-language editor. In insert mode the typed description is
                ' first copied into the slot for the user's language, so the dialog opens with it.
                ' In edit mode DscParam already holds the values read by LerSubFamilia.
                If Idioma = 0 Then 'Inglês
                    DscParam.DescricaoEN = Descricao.Text.Trim
                ElseIf Idioma = 1 Then 'Espanhol
                    DscParam.DescricaoES = Descricao.Text.Trim
                ElseIf Idioma = 2 Then 'Português
                    DscParam.DescricaoPT = Descricao.Text.Trim
                ElseIf Idioma = 3 Then 'Romeno
                    DscParam.DescricaoRO = Descricao.Text.Trim
                ElseIf Idioma = 4 Then 'Francês
                    DscParam.DescricaoFR = Descricao.Text.Trim
                ElseIf Idioma = 5 Then 'BrasLeiro
                    DscParam.DescricaoBR = Descricao.Text.Trim
                ElseIf Idioma = 6 Then 'Russo
                    DscParam.DescricaoRU = Descricao.Text.Trim
                ElseIf Idioma = 7 Then 'Vietnamês
                    DscParam.DescricaoVN = Descricao.Text.Trim
                ElseIf Idioma = 8 Then 'Italiano
                    DscParam.DescricaoIT = Descricao.Text.Trim
                ElseIf Idioma = 9 Then 'Checo
                    DscParam.DescricaoCZ = Descricao.Text.Trim
                ElseIf Idioma = 10 Then 'Polaco
                    DscParam.DescricaoPL = Descricao.Text.Trim
                ElseIf Idioma = 11 Then 'Norueguês
                    DscParam.DescricaoNO = Descricao.Text.Trim
                ElseIf Idioma = 12 Then ' Tailandês
                    DscParam.DescricaoTH = Descricao.Text.Trim
                ElseIf Idioma = 13 Then 'Alemão
                    DscParam.DescricaoDE = Descricao.Text.Trim
                ElseIf Idioma = 14 Then 'Chinês
                    DscParam.DescricaoCN = Descricao.Text.Trim
                ElseIf Idioma = 15 Then 'Sauditas
                    DscParam.DescricaoSA = Descricao.Text.Trim
                ElseIf Idioma = 16 Then 'Holandês
                    DscParam.DescricaoNL = Descricao.Text.Trim
                ElseIf Idioma = 17 Then 'Húngaras
                    DscParam.DescricaoHU = Descricao.Text.Trim
                ElseIf Idioma = 18 Then 'Croatas
                    DscParam.DescricaoHR = Descricao.Text.Trim
                ElseIf Idioma = 19 Then 'Bósnias
                    DscParam.DescricaoBA = Descricao.Text.Trim
                ElseIf Idioma = 20 Then 'Sérvios
                    DscParam.DescricaoSR = Descricao.Text.Trim
                Else 'Português
                    ' Index 2 is handled above; any index past 20 also lands in the PT slot.
                    DscParam.DescricaoPT = Descricao.Text.Trim
                End If
            End If

            'Parametrização Multi-Idioma
            Dim X As New ParamIdioma With {.Tag = "SubFamilias", .DscParam = DscParam}
            ' Only OK from the dialog adopts its result; on cancel DscParam and the text box stay
            ' as they were and Aplicar is not touched.
            If X.ShowDialog = DialogResult.OK Then
                ' The returned object replaces DscParam. The box then shows the user's language,
                ' falling back to the PT text when that slot is empty. Aplicar is enabled directly
                ' because changing only other languages can leave the box text unchanged, and then
                ' TextChanged never fires.
                DscParam = X.DscParam
                If Idioma = 0 Then 'Inglês
                    ' Example: Idioma 0 with DescricaoEN empty and DescricaoPT "Tubos" shows
                    ' "Tubos"; with DescricaoEN "Pipes" it shows "Pipes".
                    Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                ElseIf Idioma = 1 Then 'Espanhol
                    Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                ElseIf Idioma = 2 Then 'Português
                    ' The PT slot is shown as it is, with no fallback. The final Else branch does
                    ' the same for any index outside 0 to 20.
                    Descricao.Text = DscParam.DescricaoPT
                ElseIf Idioma = 3 Then 'Romeno
                    Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                ElseIf Idioma = 4 Then 'Francês
                    Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                ElseIf Idioma = 5 Then 'BrasLeiro
                    Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                ElseIf Idioma = 6 Then 'Russo
                    Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                ElseIf Idioma = 7 Then 'Vietnamês
                    Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                ElseIf Idioma = 8 Then 'Italiano
                    Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                ElseIf Idioma = 9 Then 'Checo
                    Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                ElseIf Idioma = 10 Then 'Polaco
                    Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                ElseIf Idioma = 11 Then 'Norueguês
                    Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                ElseIf Idioma = 12 Then ' Tailandês
                    Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                ElseIf Idioma = 13 Then 'Alemão
                    Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                ElseIf Idioma = 14 Then 'Chinês
                    Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                ElseIf Idioma = 15 Then 'Sauditas
                    Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                ElseIf Idioma = 16 Then 'Holandês
                    Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                ElseIf Idioma = 17 Then 'Húngaras
                    Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                ElseIf Idioma = 18 Then 'Croatas
                    Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                ElseIf Idioma = 19 Then 'Bósnias
                    Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                ElseIf Idioma = 20 Then 'Sérvios
                    Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                Else 'Português
                    Descricao.Text = DscParam.DescricaoPT
                End If
                'Activar Botão Aplicar
                Aplicar.Enabled = True
            End If
        End If
    End Sub
    ' ##########################################################################################################################

    ' ##########################################################################################################################
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        'Gravar Alterações com Verificação do Acesso
        'WIZ401 - Família e Sub-Família de Materiais
        If Me.Tag = "AlterarSubFamilia" Then
            ' Same flow as Aplicar, but a successful save closes the dialog with OK. An access or
            ' save failure leaves the dialog open with the user's input intact.
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ401", True) Then
                If GravarSubFamilia() Then
                    Me.DialogResult = DialogResult.OK
                End If
            End If
        End If

        'Incluir Sub-Famílias com Verificação do Acesso
        'WIZ401 - Família e Sub-Família de Materiais
        If Me.Tag = "IncluirSubFamilia" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ401", True) Then
                ' When the caller receives OK, the tree, the user links and Principal.RegAlterado
                ' have already been updated inside IncluirSubFamilia.
                If IncluirSubFamilia() Then
                    Me.DialogResult = DialogResult.OK
                End If
            End If
        End If

    End Sub
    ' ##########################################################################################################################

#End Region

#Region " Associação a Utilizadores "

    ' ################################################################################################################################
    Public Sub ActualizarSubFamiliasUtilizador()

        'Strings
        Dim Codigos As String = String.Empty

        'Lista
        Dim Lista As New List(Of String)

        'Ler os dados na tabela Func
        If Propriedades.MotorBD = "JET" Then
            ' Called only after a successful insert. It collects users linked to the class in
            ' ARQ01Func and to the class and family in ARQ02Func, then writes one ARQ03Func row
            ' per user for the new sub-family. The active filter is written per engine: JET takes
            ' the literal True and SQL takes 1. For any other MotorBD, Codigos stays empty and
            ' inactive links are read too.
            Codigos = "AND FlgActivo = True"
        ElseIf Propriedades.MotorBD = "SQL" Then
            Codigos = "AND FlgActivo = 1"
        End If

        'Ler os dados
        Using DS As DataSet = Funções.BDSelect("SELECT CodFunCnr FROM ARQ01Func" & " WHERE CodClasse = '" & Funções.FixString(CodClasse) & "' " & Codigos)

            'Carregar os dados na lista
            If DS.Tables.Count <> 0 Then

                'Carregar os dados na lista
                Try

                    'Adicionar Utilizadores
                    For Each LinhaTabela As Data.DataRow In DS.Tables(0).Rows
                        ' Null and empty user codes are skipped. Rows from this class-level query
                        ' are added without a duplicate check.
                        If LinhaTabela.IsNull("CodFunCnr") = False Then
                            If LinhaTabela.Item("CodFunCnr") <> "" Then
                                Lista.Add(LinhaTabela.Item("CodFunCnr"))
                            End If
                        End If
                    Next

                Catch EX As Exception

                    'Mostrar a mensagem de erro
                    Dim X As New Erro With {.Produto = Principal.Produto}
                    ' An error while reading shows its message in the Erro dialog and ends only
                    ' this loop. The family-level query and the inserts still run with whatever
                    ' was collected so far.
                    X.CodErro.Text = EX.Message
                    X.ShowDialog()

                End Try

            End If

            'Limpa tabela temporária
            DS.Clear()

        End Using

        'Ler os dados na tabela Func
        Using DS As DataSet = Funções.BDSelect("SELECT CodFunCnr FROM ARQ02Func" & " WHERE CodClasse = '" & Funções.FixString(CodClasse) & "' AND CodFamLia = '" & Funções.FixString(CodFamilia) & "' " & Codigos)

            'Carregar os dados na lista
            If DS.Tables.Count <> 0 Then

                'Carregar os dados na lista
                Try

                    'Adicionar Utilizadores
                    For Each LinhaTabela As Data.DataRow In DS.Tables(0).Rows
                        ' Second source: users linked at family level within the same class, under
                        ' the same active filter.
                        If LinhaTabela.IsNull("CodFunCnr") = False Then
                            If LinhaTabela.Item("CodFunCnr") <> "" Then
                                ' A user already in the list is not added again. For example, a
                                ' user present in both ARQ01Func and ARQ02Func is inserted once.
                                If Lista.FirstOrDefault(Function(X As String) X = LinhaTabela.Item("CodFunCnr")) Is Nothing Then
                                    Lista.Add(LinhaTabela.Item("CodFunCnr"))
                                End If
                            End If
                        End If
                    Next

                Catch EX As Exception

                    'Mostrar a mensagem de erro
                    Dim X As New Erro With {.Produto = Principal.Produto}
                    ' Same handling as the first read: the error is shown, this loop ends, and the
                    ' already collected users are still inserted.
                    X.CodErro.Text = EX.Message
                    X.ShowDialog()

                End Try

            End If

            'Limpa tabela temporária
            DS.Clear()

        End Using

        'Ordenar a lista de utilizadores
        Lista.Sort()

        'Adicionar as Sub-Famílias
        For Each Str As String In Lista

            'Adicionar Sub-Famílias
            Dim BDParam(4) As Functions.Param
            ' The list is sorted ascending before this loop, so rows are inserted in user-code
            ' order. Dim BDParam(4) gives indexes 0 to 4, which makes five columns. Elements are
            ' set in place without New, as for a structure.
            BDParam(0).Campo = "CodFunCnr" : BDParam(0).Tipo = DbType.String : BDParam(0).Valor = Str
            BDParam(1).Campo = "CodClasse" : BDParam(1).Tipo = DbType.String : BDParam(1).Valor = Me.CodClasse
            BDParam(2).Campo = "CodFamLia" : BDParam(2).Tipo = DbType.String : BDParam(2).Valor = Me.CodFamilia
            BDParam(3).Campo = "CodSubFml" : BDParam(3).Tipo = DbType.String : BDParam(3).Valor = Codigo.Text
            ' Each user's link to the new sub-family starts with FlgActivo False.
            BDParam(4).Campo = "FlgActivo" : BDParam(4).Tipo = DbType.Boolean : BDParam(4).Valor = False
            ' One insert per collected user; with no users found, nothing is written to ARQ03Func.
            Funções.BDInserir("ARQ03Func", BDParam)

        Next

    End Sub
    ' ################################################################################################################################

#End Region

#Region " Gravação de Alterações / Inclusão "

    ' ################################################################################################################################
    Public Function GravarSubFamilia() As Boolean

        'Lista TSQL
        Dim BDParam(30) As Functions.Param

        'Validar Operação
        If ValidarDados() Then

            'Lista Parâmetros
            BDParam(0).Campo = "DscSubFmlBA" : BDParam(0).Tipo = DbType.String : BDParam(0).Valor = DscParam.DescricaoBA
            ' Reached only after ValidarDados has copied the typed description into DscParam.
            ' BDParam(30) holds 31 entries: 21 description columns at indexes 0 to 20 and ten
            ' CarTip columns at 21 to 30. The key columns appear only in the WHERE clause, so an
            ' edit never changes the code, class or family.
            BDParam(1).Campo = "DscSubFmlBR" : BDParam(1).Tipo = DbType.String : BDParam(1).Valor = DscParam.DescricaoBR
            BDParam(2).Campo = "DscSubFmlCN" : BDParam(2).Tipo = DbType.String : BDParam(2).Valor = DscParam.DescricaoCN
            BDParam(3).Campo = "DscSubFmlCZ" : BDParam(3).Tipo = DbType.String : BDParam(3).Valor = DscParam.DescricaoCZ
            BDParam(4).Campo = "DscSubFmlDE" : BDParam(4).Tipo = DbType.String : BDParam(4).Valor = DscParam.DescricaoDE
            BDParam(5).Campo = "DscSubFmlEN" : BDParam(5).Tipo = DbType.String : BDParam(5).Valor = DscParam.DescricaoEN
            BDParam(6).Campo = "DscSubFmlES" : BDParam(6).Tipo = DbType.String : BDParam(6).Valor = DscParam.DescricaoES
            BDParam(7).Campo = "DscSubFmlFR" : BDParam(7).Tipo = DbType.String : BDParam(7).Valor = DscParam.DescricaoFR
            BDParam(8).Campo = "DscSubFmlHR" : BDParam(8).Tipo = DbType.String : BDParam(8).Valor = DscParam.DescricaoHR
            BDParam(9).Campo = "DscSubFmlHU" : BDParam(9).Tipo = DbType.String : BDParam(9).Valor = DscParam.DescricaoHU
            BDParam(10).Campo = "DscSubFmlIT" : BDParam(10).Tipo = DbType.String : BDParam(10).Valor = DscParam.DescricaoIT
            BDParam(11).Campo = "DscSubFmlNL" : BDParam(11).Tipo = DbType.String : BDParam(11).Valor = DscParam.DescricaoNL
            BDParam(12).Campo = "DscSubFmlNO" : BDParam(12).Tipo = DbType.String : BDParam(12).Valor = DscParam.DescricaoNO
            BDParam(13).Campo = "DscSubFmlPL" : BDParam(13).Tipo = DbType.String : BDParam(13).Valor = DscParam.DescricaoPL
            ' The PT description goes to DscSubFml, the only description column without a language
            ' suffix.
            BDParam(14).Campo = "DscSubFml" : BDParam(14).Tipo = DbType.String : BDParam(14).Valor = DscParam.DescricaoPT
            BDParam(15).Campo = "DscSubFmlRO" : BDParam(15).Tipo = DbType.String : BDParam(15).Valor = DscParam.DescricaoRO
            BDParam(16).Campo = "DscSubFmlRU" : BDParam(16).Tipo = DbType.String : BDParam(16).Valor = DscParam.DescricaoRU
            BDParam(17).Campo = "DscSubFmlSA" : BDParam(17).Tipo = DbType.String : BDParam(17).Valor = DscParam.DescricaoSA
            BDParam(18).Campo = "DscSubFmlSR" : BDParam(18).Tipo = DbType.String : BDParam(18).Valor = DscParam.DescricaoSR
            BDParam(19).Campo = "DscSubFmlTH" : BDParam(19).Tipo = DbType.String : BDParam(19).Valor = DscParam.DescricaoTH
            BDParam(20).Campo = "DscSubFmlVN" : BDParam(20).Tipo = DbType.String : BDParam(20).Valor = DscParam.DescricaoVN
            ' The ten CarTip columns take the text boxes exactly as entered, empty strings
            ' included.
            BDParam(21).Campo = "CarTip01_" : BDParam(21).Tipo = DbType.String : BDParam(21).Valor = Car01.Text
            BDParam(22).Campo = "CarTip02_" : BDParam(22).Tipo = DbType.String : BDParam(22).Valor = Car02.Text
            BDParam(23).Campo = "CarTip03_" : BDParam(23).Tipo = DbType.String : BDParam(23).Valor = Car03.Text
            BDParam(24).Campo = "CarTip04_" : BDParam(24).Tipo = DbType.String : BDParam(24).Valor = Car04.Text
            BDParam(25).Campo = "CarTip05_" : BDParam(25).Tipo = DbType.String : BDParam(25).Valor = Car05.Text
            BDParam(26).Campo = "CarTip06_" : BDParam(26).Tipo = DbType.String : BDParam(26).Valor = Car06.Text
            BDParam(27).Campo = "CarTip07_" : BDParam(27).Tipo = DbType.String : BDParam(27).Valor = Car07.Text
            BDParam(28).Campo = "CarTip08_" : BDParam(28).Tipo = DbType.String : BDParam(28).Valor = Car08.Text
            BDParam(29).Campo = "CarTip09_" : BDParam(29).Tipo = DbType.String : BDParam(29).Valor = Car09.Text
            ' On a successful update, Node (the sub-family node) is relabelled "code -
            ' description" and Principal.RegAlterado is set. On failure the method returns False
            ' and the tree is untouched.
            BDParam(30).Campo = "CarTip10_" : BDParam(30).Tipo = DbType.String : BDParam(30).Valor = Car10.Text

            'Verificar se os Actualização foi efectuada com sucesso
            If Funções.BDActualizar("ARQ03", BDParam, "CodClasse = '" & Funções.FixString(CodClasse) & "' AND CodFamLia = '" & Funções.FixString(CodFamilia) & "' AND CodSubFml = '" & Funções.FixString(Codigo.Text) & "'") Then

                'Indicar que foi efectuada uma alteração
                Node.Text = Codigo.Text & " - " & Descricao.Text.Trim

                'Indicar que houve alterações
                'Registo do Estado Alterado
                Principal.RegAlterado = True

                'Retornar resultado (Sucesso)
                Return True

            End If

        End If

        'Retornar resultado (Insucesso)
        Return False

    End Function
    ' ################################################################################################################################

    ' ################################################################################################################################
    Public Function IncluirSubFamilia() As Boolean

        'Lista TSQL
        Dim BDParam(33) As Functions.Param

        'Validar Operação
        If ValidarDados() Then

            'Lista Parâmetros
            BDParam(0).Campo = "CodClasse" : BDParam(0).Tipo = DbType.String : BDParam(0).Valor = Me.CodClasse
            ' BDParam(33) holds 34 entries: three key columns, 21 descriptions and ten CarTip
            ' fields. Every column therefore sits three indexes later than in GravarSubFamilia.
            BDParam(1).Campo = "CodFamLia" : BDParam(1).Tipo = DbType.String : BDParam(1).Valor = Me.CodFamilia
            ' The code is stored as typed, while the tree node added below uses its trimmed form.
            BDParam(2).Campo = "CodSubFml" : BDParam(2).Tipo = DbType.String : BDParam(2).Valor = Codigo.Text
            BDParam(3).Campo = "DscSubFmlBA" : BDParam(3).Tipo = DbType.String : BDParam(3).Valor = DscParam.DescricaoBA
            BDParam(4).Campo = "DscSubFmlBR" : BDParam(4).Tipo = DbType.String : BDParam(4).Valor = DscParam.DescricaoBR
            BDParam(5).Campo = "DscSubFmlCN" : BDParam(5).Tipo = DbType.String : BDParam(5).Valor = DscParam.DescricaoCN
            BDParam(6).Campo = "DscSubFmlCZ" : BDParam(6).Tipo = DbType.String : BDParam(6).Valor = DscParam.DescricaoCZ
            BDParam(7).Campo = "DscSubFmlDE" : BDParam(7).Tipo = DbType.String : BDParam(7).Valor = DscParam.DescricaoDE
            BDParam(8).Campo = "DscSubFmlEN" : BDParam(8).Tipo = DbType.String : BDParam(8).Valor = DscParam.DescricaoEN
            BDParam(9).Campo = "DscSubFmlES" : BDParam(9).Tipo = DbType.String : BDParam(9).Valor = DscParam.DescricaoES
            BDParam(10).Campo = "DscSubFmlFR" : BDParam(10).Tipo = DbType.String : BDParam(10).Valor = DscParam.DescricaoFR
            BDParam(11).Campo = "DscSubFmlHR" : BDParam(11).Tipo = DbType.String : BDParam(11).Valor = DscParam.DescricaoHR
            BDParam(12).Campo = "DscSubFmlHU" : BDParam(12).Tipo = DbType.String : BDParam(12).Valor = DscParam.DescricaoHU
            BDParam(13).Campo = "DscSubFmlIT" : BDParam(13).Tipo = DbType.String : BDParam(13).Valor = DscParam.DescricaoIT
            BDParam(14).Campo = "DscSubFmlNL" : BDParam(14).Tipo = DbType.String : BDParam(14).Valor = DscParam.DescricaoNL
            BDParam(15).Campo = "DscSubFmlNO" : BDParam(15).Tipo = DbType.String : BDParam(15).Valor = DscParam.DescricaoNO
            BDParam(16).Campo = "DscSubFmlPL" : BDParam(16).Tipo = DbType.String : BDParam(16).Valor = DscParam.DescricaoPL
            ' The PT slot goes to DscSubFml. ValidarDados fills it in insert mode when it is
            ' empty, so the inserted row always carries a PT description.
            BDParam(17).Campo = "DscSubFml" : BDParam(17).Tipo = DbType.String : BDParam(17).Valor = DscParam.DescricaoPT
            BDParam(18).Campo = "DscSubFmlRO" : BDParam(18).Tipo = DbType.String : BDParam(18).Valor = DscParam.DescricaoRO
            BDParam(19).Campo = "DscSubFmlRU" : BDParam(19).Tipo = DbType.String : BDParam(19).Valor = DscParam.DescricaoRU
            BDParam(20).Campo = "DscSubFmlSA" : BDParam(20).Tipo = DbType.String : BDParam(20).Valor = DscParam.DescricaoSA
            BDParam(21).Campo = "DscSubFmlSR" : BDParam(21).Tipo = DbType.String : BDParam(21).Valor = DscParam.DescricaoSR
            BDParam(22).Campo = "DscSubFmlTH" : BDParam(22).Tipo = DbType.String : BDParam(22).Valor = DscParam.DescricaoTH
            BDParam(23).Campo = "DscSubFmlVN" : BDParam(23).Tipo = DbType.String : BDParam(23).Valor = DscParam.DescricaoVN
            BDParam(24).Campo = "CarTip01_" : BDParam(24).Tipo = DbType.String : BDParam(24).Valor = Car01.Text
            BDParam(25).Campo = "CarTip02_" : BDParam(25).Tipo = DbType.String : BDParam(25).Valor = Car02.Text
            BDParam(26).Campo = "CarTip03_" : BDParam(26).Tipo = DbType.String : BDParam(26).Valor = Car03.Text
            BDParam(27).Campo = "CarTip04_" : BDParam(27).Tipo = DbType.String : BDParam(27).Valor = Car04.Text
            BDParam(28).Campo = "CarTip05_" : BDParam(28).Tipo = DbType.String : BDParam(28).Valor = Car05.Text
            BDParam(29).Campo = "CarTip06_" : BDParam(29).Tipo = DbType.String : BDParam(29).Valor = Car06.Text
            BDParam(30).Campo = "CarTip07_" : BDParam(30).Tipo = DbType.String : BDParam(30).Valor = Car07.Text
            BDParam(31).Campo = "CarTip08_" : BDParam(31).Tipo = DbType.String : BDParam(31).Valor = Car08.Text
            BDParam(32).Campo = "CarTip09_" : BDParam(32).Tipo = DbType.String : BDParam(32).Valor = Car09.Text
            ' After a successful insert the steps run in this order: user links, a child node
            ' under the parent Node with image 5, expand, Param1.N1 set to the trimmed code, a
            ' tree sort, then reselection of the parent. A failed insert returns False with none
            ' of these steps done.
            BDParam(33).Campo = "CarTip10_" : BDParam(33).Tipo = DbType.String : BDParam(33).Valor = Car10.Text

            'Verificar se as Inserção foi efectuada com sucesso
            If Funções.BDInserir("ARQ03", BDParam) Then

                'Actualizar a lista de Sub-Famílias associadas a Utilizadores
                ActualizarSubFamiliasUtilizador()

                'Adicionar o Item no Treeview
                Node.Nodes.Add(New TreeNode With {.Tag = Codigo.Text.Trim, .Text = Codigo.Text.Trim & " - " & Descricao.Text.Trim, .ImageIndex = 5, .SelectedImageIndex = 5})

                'Abrir o nó onde foi introduzido o novo item
                Node.Expand()

                'Parametro Nivel 1
                Param1.N1 = Codigo.Text.Trim

                'Ordenar as Sub-Famílias
                With Principal.SelNormaMateriais.TVParam
                    ' Sorting after the add places the new child among its siblings. Reselecting
                    ' Node afterwards keeps the parent selected in the main tree.
                    .Sort()

                    'Seleccionar o nó onde foi introduzido o novo item
                    .SelectedNode = Node
                End With

                'Indicar que houve alterações
                'Registo do Estado Alterado
                Principal.RegAlterado = True

                'Retornar resultado (Sucesso)
                Return True

            End If

        End If

        'Retornar resultado (Insucesso)
        Return False

    End Function
    ' ################################################################################################################################

#End Region

#Region " Ler Características da Sub-Família "

    ' ################################################################################################################################
    Public Sub LerSubFamilia()

        'Alterar
        Alterar = False

        'Strings SQL
        Dim SQL As String = "SELECT DscSubfml, DscSubfmlBA, DscSubfmlBR, DscSubfmlCN, DscSubfmlCZ, DscSubfmlDE, DscSubfmlEN, DscSubfmlES, DscSubfmlFR, DscSubfmlHR, DscSubfmlHU, DscSubfmlIT, DscSubfmlNL, DscSubfmlNO, DscSubfmlPL, DscSubfmlRO, DscSubfmlRU, DscSubfmlSA, DscSubfmlSR, DscSubfmlTH, DscSubfmlVN, CarTip01_, CarTip02_, CarTip03_, CarTip04_, CarTip05_, CarTip06_, CarTip07_, CarTip08_, CarTip09_, CarTip10_" & _
                             " FROM ARQ03 WHERE CodClasse = '" & Funções.FixString(CodClasse) & "' AND CodFamLia = '" & Funções.FixString(CodFamilia) & "' AND CodSubFml = '" & Funções.FixString(Codigo.Text) & "'"

        'Ler os dados na tabela ARQ03
        Using DS As DataSet = Funções.BDSelect(SQL)

            'Carregar os dados na Textbox
            If (DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0) Then

                'Carregar os dados nas Textbox
                Try

                    ' Alterar is False for the whole read, so filling Descricao and the CarTip
                    ' boxes does not enable Aplicar. It is set back to True after the Using block
                    ' in every case. With no matching row nothing is filled and the boxes stay
                    ' empty. Only the first row is used.
                    With DS.Tables(0).Rows(0)
                        'DscParamObj
                        DscParam.DescricaoBA = If(.IsNull("DscSubFmlBA") = False, .Item("DscSubFmlBA"), "")
                        ' Each null column becomes an empty string, which lets the language
                        ' fallback below test for "" instead of checking for null.
                        DscParam.DescricaoBR = If(.IsNull("DscSubFmlBR") = False, .Item("DscSubFmlBR"), "")
                        DscParam.DescricaoCN = If(.IsNull("DscSubFmlCN") = False, .Item("DscSubFmlCN"), "")
                        DscParam.DescricaoCZ = If(.IsNull("DscSubFmlCZ") = False, .Item("DscSubFmlCZ"), "")
                        DscParam.DescricaoDE = If(.IsNull("DscSubFmlDE") = False, .Item("DscSubFmlDE"), "")
                        DscParam.DescricaoEN = If(.IsNull("DscSubFmlEN") = False, .Item("DscSubFmlEN"), "")
                        DscParam.DescricaoES = If(.IsNull("DscSubFmlES") = False, .Item("DscSubFmlES"), "")
                        DscParam.DescricaoFR = If(.IsNull("DscSubFmlFR") = False, .Item("DscSubFmlFR"), "")
                        DscParam.DescricaoHR = If(.IsNull("DscSubFmlHR") = False, .Item("DscSubFmlHR"), "")
                        DscParam.DescricaoHU = If(.IsNull("DscSubFmlHU") = False, .Item("DscSubFmlHU"), "")
                        DscParam.DescricaoIT = If(.IsNull("DscSubFmlIT") = False, .Item("DscSubFmlIT"), "")
                        DscParam.DescricaoNL = If(.IsNull("DscSubFmlNL") = False, .Item("DscSubFmlNL"), "")
                        DscParam.DescricaoNO = If(.IsNull("DscSubFmlNO") = False, .Item("DscSubFmlNO"), "")
                        DscParam.DescricaoPL = If(.IsNull("DscSubFmlPL") = False, .Item("DscSubFmlPL"), "")
                        ' The PT value comes from DscSubFml, the unsuffixed column.
                        DscParam.DescricaoPT = If(.IsNull("DscSubFml") = False, .Item("DscSubFml"), "")
                        DscParam.DescricaoRO = If(.IsNull("DscSubFmlRO") = False, .Item("DscSubFmlRO"), "")
                        DscParam.DescricaoRU = If(.IsNull("DscSubFmlRU") = False, .Item("DscSubFmlRU"), "")
                        DscParam.DescricaoSA = If(.IsNull("DscSubFmlSA") = False, .Item("DscSubFmlSA"), "")
                        DscParam.DescricaoSR = If(.IsNull("DscSubFmlSR") = False, .Item("DscSubFmlSR"), "")
                        DscParam.DescricaoTH = If(.IsNull("DscSubFmlTH") = False, .Item("DscSubFmlTH"), "")
                        DscParam.DescricaoVN = If(.IsNull("DscSubFmlVN") = False, .Item("DscSubFmlVN"), "")

                        'Descricao
                        If Idioma = 0 Then 'Inglês
                            ' Same fallback as after the Ctrl+T dialog. For example, Idioma 3 with
                            ' a null DscSubFmlRO shows the PT text.
                            Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                        ElseIf Idioma = 1 Then 'Espanhol
                            Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                        ElseIf Idioma = 2 Then 'Português
                            Descricao.Text = DscParam.DescricaoPT
                        ElseIf Idioma = 3 Then 'Romeno
                            Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                        ElseIf Idioma = 4 Then 'Francês
                            Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                        ElseIf Idioma = 5 Then 'BrasLeiro
                            Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                        ElseIf Idioma = 6 Then 'Russo
                            Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                        ElseIf Idioma = 7 Then 'Vietnamês
                            Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                        ElseIf Idioma = 8 Then 'Italiano
                            Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                        ElseIf Idioma = 9 Then 'Checo
                            Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                        ElseIf Idioma = 10 Then 'Polaco
                            Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                        ElseIf Idioma = 11 Then 'Norueguês
                            Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                        ElseIf Idioma = 12 Then ' Tailandês
                            Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                        ElseIf Idioma = 13 Then 'Alemão
                            Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                        ElseIf Idioma = 14 Then 'Chinês
                            Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                        ElseIf Idioma = 15 Then 'Sauditas
                            Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                        ElseIf Idioma = 16 Then 'Holandês
                            Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                        ElseIf Idioma = 17 Then 'Húngaras
                            Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                        ElseIf Idioma = 18 Then 'Croatas
                            Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                        ElseIf Idioma = 19 Then 'Bósnias
                            Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                        ElseIf Idioma = 20 Then 'Sérvios
                            Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                        Else 'Português
                            Descricao.Text = DscParam.DescricaoPT
                        End If

                        'Car01
                        Car01.Text = If(.IsNull("CarTip01_") = False, .Item("CarTip01_"), "")
                        ' CarTip columns load directly into Car01 to Car10, with nulls shown as
                        ' empty boxes.
                        Car02.Text = If(.IsNull("CarTip02_") = False, .Item("CarTip02_"), "")
                        Car03.Text = If(.IsNull("CarTip03_") = False, .Item("CarTip03_"), "")
                        Car04.Text = If(.IsNull("CarTip04_") = False, .Item("CarTip04_"), "")
                        Car05.Text = If(.IsNull("CarTip05_") = False, .Item("CarTip05_"), "")
                        Car06.Text = If(.IsNull("CarTip06_") = False, .Item("CarTip06_"), "")
                        Car07.Text = If(.IsNull("CarTip07_") = False, .Item("CarTip07_"), "")
                        Car08.Text = If(.IsNull("CarTip08_") = False, .Item("CarTip08_"), "")
                        Car09.Text = If(.IsNull("CarTip09_") = False, .Item("CarTip09_"), "")
                        Car10.Text = If(.IsNull("CarTip10_") = False, .Item("CarTip10_"), "")

                    End With

                Catch EX As Exception

                    'Mostrar a mensagem de erro
                    Dim X As New Erro With {.Produto = Principal.Produto}
                    ' A read or conversion error is shown in the Erro dialog. Fields filled before
                    ' the error keep their values, and Alterar is still restored afterwards.
                    X.CodErro.Text = EX.Message
                    X.ShowDialog()

                End Try

            End If

            'Limpa tabela temporária
            DS.Clear()

        End Using

        'Alterar
        Alterar = True

    End Sub
    ' ################################################################################################################################

#End Region

#Region " Validação de Dados "

    ' ################################################################################################################################
    Public Function ValidarDados() As Boolean

        'Validar se o Código foi preenchido
        If Codigo.Text.Trim = String.Empty Then

            'Linguagens
            MsgBox(Funções.LoadString("F0448"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            ' Checks run in order: code, then description, each tested after trimming. The first
            ' empty one shows a localized message, takes focus and returns False before DscParam
            ' is touched.
            Codigo.Focus()

            'Retornar resultado
            Return False

        End If

        'Validar se a Descrição foi preenchida
        If Descricao.Text.Trim = String.Empty Then

            'Linguagens
            MsgBox(Funções.LoadString("F0449"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()

            'Retornar resultado
            Return False

        End If

        'Parametrização Multi-Idioma
        If Idioma = 0 Then 'Inglês
            ' Once both fields pass, the trimmed description overwrites the user's language slot,
            ' so a plain edit in the box without Ctrl+T still reaches the database. This change to
            ' DscParam stays even if the duplicate check below fails.
            DscParam.DescricaoEN = Descricao.Text.Trim
        ElseIf Idioma = 1 Then 'Espanhol
            DscParam.DescricaoES = Descricao.Text.Trim
        ElseIf Idioma = 2 Then 'Português
            DscParam.DescricaoPT = Descricao.Text.Trim
        ElseIf Idioma = 3 Then 'Romeno
            DscParam.DescricaoRO = Descricao.Text.Trim
        ElseIf Idioma = 4 Then 'Francês
            DscParam.DescricaoFR = Descricao.Text.Trim
        ElseIf Idioma = 5 Then 'BrasLeiro
            DscParam.DescricaoBR = Descricao.Text.Trim
        ElseIf Idioma = 6 Then 'Russo
            DscParam.DescricaoRU = Descricao.Text.Trim
        ElseIf Idioma = 7 Then 'Vietnamês
            DscParam.DescricaoVN = Descricao.Text.Trim
        ElseIf Idioma = 8 Then 'Italiano
            DscParam.DescricaoIT = Descricao.Text.Trim
        ElseIf Idioma = 9 Then 'Checo
            DscParam.DescricaoCZ = Descricao.Text.Trim
        ElseIf Idioma = 10 Then 'Polaco
            DscParam.DescricaoPL = Descricao.Text.Trim
        ElseIf Idioma = 11 Then 'Norueguês
            DscParam.DescricaoNO = Descricao.Text.Trim
        ElseIf Idioma = 12 Then ' Tailandês
            DscParam.DescricaoTH = Descricao.Text.Trim
        ElseIf Idioma = 13 Then 'Alemão
            DscParam.DescricaoDE = Descricao.Text.Trim
        ElseIf Idioma = 14 Then 'Chinês
            DscParam.DescricaoCN = Descricao.Text.Trim
        ElseIf Idioma = 15 Then 'Sauditas
            DscParam.DescricaoSA = Descricao.Text.Trim
        ElseIf Idioma = 16 Then 'Holandês
            DscParam.DescricaoNL = Descricao.Text.Trim
        ElseIf Idioma = 17 Then 'Húngaras
            DscParam.DescricaoHU = Descricao.Text.Trim
        ElseIf Idioma = 18 Then 'Croatas
            DscParam.DescricaoHR = Descricao.Text.Trim
        ElseIf Idioma = 19 Then 'Bósnias
            DscParam.DescricaoBA = Descricao.Text.Trim
        ElseIf Idioma = 20 Then 'Sérvios
            DscParam.DescricaoSR = Descricao.Text.Trim
        Else 'Português
            ' Index 2 and any unknown index write the PT slot.
            DscParam.DescricaoPT = Descricao.Text.Trim
        End If

        'Validar se a Sub-Família já foi criada anteriormente
        If Me.Tag = "IncluirSubFamilia" Then

            'Validar se a Descrição Portuguesa foi preenchida
            If String.IsNullOrEmpty(DscParam.DescricaoPT) Then
                ' In insert mode the PT slot must not stay empty, so for a user working in another
                ' language the same text is copied there. For example, Idioma 0 with "Pipes" fills
                ' both DescricaoEN and DescricaoPT with "Pipes". In edit mode the PT slot keeps
                ' what was read.
                DscParam.DescricaoPT = Descricao.Text.Trim
            End If

            'Strings
            Dim SQL As String = "SELECT CodSubFml FROM ARQ03 WHERE CodClasse = '" & Funções.FixString(CodClasse) & "' AND CodFamLia = '" & Funções.FixString(CodFamilia) & "' AND CodSubFml = '" & Funções.FixString(Codigo.Text) & "'"

            'Ler os dados na tabela ARQ03
            Using DS As DataSet = Funções.BDSelect(SQL)

                'Carregar os dados na Textbox
                If (DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0) Then

                    'Linguagens
                    MsgBox(Funções.LoadString("F0450"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    ' A row with the same class, family and code already exists, so the insert is
                    ' refused and focus returns to the code. Edit mode skips this check because
                    ' its code is the existing row.
                    Codigo.Focus()

                    'Limpa tabela temporária
                    DS.Clear()

                    'Retornar resultado
                    Return False

                End If

                'Limpa tabela temporária
                DS.Clear()

            End Using

        End If

        'Retornar resultado
        Return True

    End Function
    ' ################################################################################################################################

#End Region

End Class
