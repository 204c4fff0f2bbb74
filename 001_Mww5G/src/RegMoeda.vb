Option Explicit On

Public Class RegMoeda

#Region "Variáveis Privadas"

    ''' <summary>
    ''' While False, text changes made by code do not enable Aplicar; it is turned off around
    ''' loading the record and clearing the boxes, and turned back on afterwards.
    ''' </summary>
    Private Alterar As Boolean = True
    Private Funções As New ObsaRen.Functions
    Private Propriedades As New ObsaRen.Properties

#End Region

#Region " Windows Form Designer generated code "

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Tratamento do Form"

    Private Sub RegMoeda_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Funções.Produto = Principal.Produto                                               'Indica o Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            LBCodMoeda.Text = .LoadString("F0181") & ":"                                  'Carrega etiqueta 'Código'
            LBDscMoeda.Text = .LoadString("F0137") & ":"                                  'Carrega etiqueta 'Descrição'
            LBVlrMoeda.Text = .LoadString("F3435") & ":"                                  'Carrega etiqueta 'Câmbio'

            OK.Text = .LoadString("F0075")                                                'Carrega botão 'OK'
            Cancelar.Text = .LoadString("F0076")                                          'Carrega botão 'Cancelar'
            Aplicar.Text = .LoadString("F0011")                                           'Carrega botão 'Aplicar'
        End With

        ' Tag selects the mode; with any other value neither block runs and OK and Aplicar do
        ' nothing.
        If Me.Tag = "AlterarMoeda" Then                                                 'Se o Form está em Modo Alterar
            Me.Text = Funções.LoadString("F3437")                                       ';Carrega nome da Janela

            ' The code is the key in the WHERE clause of GravarMoeda and LerMoeda, so it is locked
            ' in edit mode to keep the update aimed at the row that was loaded.
            CodMoeda.Enabled = False
            LerMoeda()                                                                  'Carrega a Moeda

            ' Aplicar starts disabled and is enabled by the first user edit through TextChanged.
            Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirMoeda" Then                                                 'Se o Form está em Modo Incluir
            Me.Text = Funções.LoadString("F3438")                                       ';Carrega nome da Janela

            Aplicar.Enabled = False
        End If
    End Sub

#End Region

#Region "Eventos"

    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AlterarMoeda" Then                                                 'Se o Form está em Modo Alterar
            ' The access right is checked on every Aplicar or OK, not only once when the form
            ' opens.
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ503", True) Then
                If GravarMoeda() Then                                                   ';Se a Moeda Gravou
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirMoeda" Then                                                 'Se o Form está em Modo Incluir
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ503", True) Then
                If IncluirMoeda() Then                                                  ';Se a Moeda Incluiu
                    ' Alterar is off while the boxes are cleared for the next entry, so clearing
                    ' them does not re-enable Aplicar; it is set back to True only after Aplicar
                    ' is disabled.
                    Alterar = False

                    CodMoeda.Text = ""
                    DscMoeda.Text = ""
                    VlrMoeda.Text = ""

                    Aplicar.Enabled = False

                    Alterar = True
                End If
            End If
        End If
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' *********************************************************************************
        ' Tratamento do Evento Click do Botão [Cancelar]
        ' *********************************************************************************
        ' Parâmetros de Entrada:
        ' Sender = Objeto que despoletou o Evento
        ' e = Variável que define o Evento
        ' *********************************************************************************

        DialogResult = DialogResult.Cancel                                              'DialogResul = Cancelar
    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets a typed value replace the old one.
    ''' </summary>
    Private Sub CodMoeda_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodMoeda.GotFocus, DscMoeda.GotFocus, VlrMoeda.GotFocus
        ' *********************************************************************************
        ' Tratamento do Evento GotFocus de todas as Caixas de Texto
        ' *********************************************************************************
        ' Parâmetros de Entrada:
        ' Sender = Objeto que despoletou o Evento
        ' e = Variável que define o Evento
        ' *********************************************************************************

        DirectCast(sender, TextBox).SelectAll()                                         'Selecciona todo o conteúdo da Caixa que tem o Focus
    End Sub

    ''' <summary>
    ''' Shared by all three boxes, so an edit to any of them enables Aplicar.
    ''' </summary>
    Private Sub CodMoeda_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodMoeda.TextChanged, DscMoeda.TextChanged, VlrMoeda.TextChanged
        ' *********************************************************************************
        ' Tratamento do Evento TextChanged de todas as Caixas de Texto
        ' *********************************************************************************
        ' Parâmetros de Entrada:
        ' Sender = Objeto que despoletou o Evento
        ' e = Variável que define o Evento
        ' *********************************************************************************

        If Alterar Then                                                                 'Se é para Alterar
            Aplicar.Enabled = True                                                      ';Activa o botão Aplicar
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        If Me.Tag = "AlterarMoeda" Then                                                 'Se o Form está em Modo Alterar
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ503", True) Then
                If GravarMoeda() Then                                                   ';Se a Moeda Gravou
                    ' The dialog closes with OK only when the save succeeds; on a failed check or
                    ' save it stays open with the user's input.
                    DialogResult = DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirMoeda" Then                                                 'Se o Form está em Modo Incluir
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ503", True) Then
                If IncluirMoeda() Then                                                  ';Se a Moeda Incluiu
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every typed character is replaced by what ValidarNumero returns for it, before the box
    ''' receives it.
    ''' </summary>
    Private Sub VlrMoeda_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles VlrMoeda.KeyPress
        ' *********************************************************************************
        ' Tratamento do Evento KeyPress da Caixa de Texto [VlrMoeda]
        ' *********************************************************************************
        ' Parâmetros de Entrada:
        ' Sender = Objeto que despoletou o Evento
        ' e = Variável que define o Evento
        ' *********************************************************************************

        e.KeyChar = CChar(Funções.ValidarNumero(CStr(e.KeyChar)))                       'Verifica que só inseriu números
    End Sub

#End Region

#Region "Funções Privadas"

    ''' <summary>
    ''' Updates description and rate of the currency whose code is in CodMoeda, then refreshes the
    ''' selected row in the currency list; returns False if validation or the update fails.
    ''' </summary>
    Public Function GravarMoeda() As Boolean
        Dim Param(1) As ObsaRen.Functions.Param
        Dim Item As ListViewItem

        If ValidarDados() Then                                                          'Se os Dados são válidos
            Param(0).Campo = "DscMoeda_"                                                ';Para a Moeda da BD
            Param(0).Tipo = DbType.String                                               ';Indica Descrição da Moeda
            Param(0).Valor = DscMoeda.Text
            Param(1).Campo = "VlrMoeda_"
            Param(1).Tipo = DbType.Double
            Param(1).Valor = VlrMoeda.Text

            If Funções.BDActualizar("Moedas", Param, "CodMoeda_ = '" & Funções.FixString(CodMoeda.Text) & "'") Then
                ' Editing assumes the currency being edited is the row selected in
                ' Principal.SelMoedas.LVParam; with no selected row this index fails after the
                ' database was already updated.
                Item = Principal.SelMoedas.LVParam.SelectedItems(0)                     'Encontra a Moeda em Memória

                Item.SubItems(1).Text = DscMoeda.Text.Trim                              ';Actualiza Moeda em Memória
                Item.SubItems(2).Text = VlrMoeda.Text.Trim
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()

                Return True                                                             ';Retorna Verdadeiro
            End If
        End If

        Return False                                                                    'Retorna Falso
    End Function

    ''' <summary>
    ''' Inserts a new currency, adds it to the currency list and selects it; returns False if
    ''' validation or the insert fails.
    ''' </summary>
    Public Function IncluirMoeda() As Boolean
        Dim Param(2) As ObsaRen.Functions.Param
        Dim Item As ListViewItem

        If ValidarDados() Then                                                          'Se os Dados são válidos
            Param(0).Campo = "CodMoeda_"                                                ';Para a Moeda da BD
            Param(0).Tipo = DbType.String                                               ';Indica Código da Moeda
            Param(0).Valor = CodMoeda.Text
            Param(1).Campo = "DscMoeda_"
            Param(1).Tipo = DbType.String                                               ';Indica Descrição da Moeda
            Param(1).Valor = DscMoeda.Text
            Param(2).Campo = "VlrMoeda_"
            Param(2).Tipo = DbType.Double
            Param(2).Valor = VlrMoeda.Text

            If Funções.BDInserir("Moedas", Param) Then
                Item = New ListViewItem                                                 'Adiciona Moeda em Memória
                Item.Text = CodMoeda.Text.Trim
                Item.SubItems.Add(DscMoeda.Text.Trim)
                Item.SubItems.Add(VlrMoeda.Text)

                Item = Principal.SelMoedas.LVParam.Items.Add(Item)

                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()

                Return True                                                             'Retorna Verdadeiro
            End If
        End If

        Return False                                                                    'Retorna Falso
    End Function

    ''' <summary>
    ''' Fills description and rate for the code in CodMoeda; CodMoeda must already hold the code
    ''' before the form loads.
    ''' </summary>
    Public Sub LerMoeda()
        Dim DR As DataRow
        Dim SqlStr As String = String.Empty

        Alterar = False                                                                 'Desliga Alterar

        SqlStr = "SELECT DscMoeda_, VlrMoeda_, FlgMoeda_ " & _
                 "FROM Moedas " & _
                 "WHERE CodMoeda_ = '" & Funções.FixString(CodMoeda.Text) & "'"

        Using DS As DataSet = Funções.BDSelect(SqlStr)                                  'Define um DataSet
            ' With Option Strict off, a nonzero count reads as True; with no table or no row the
            ' boxes keep their current text.
            If DS.Tables.Count Then                                                     'Se houve retorno
                If DS.Tables(0).Rows.Count Then                                         ';Se há Moedas
                    Try
                        DR = DS.Tables(0).Rows(0)

                        DscMoeda.Text = CStr(IIf(Not DR.IsNull("DscMoeda_"), DR("DscMoeda_"), String.Empty))
                        If Not DR.IsNull("VlrMoeda_") Then
                            ' A stored rate is shown with the default CStr format, for example
                            ' 1234.5 as "1234.5", while a null rate is shown as "0.00" with the
                            ' grouping pattern.
                            VlrMoeda.Text = CStr(CDbl(DR("VlrMoeda_")))
                        Else
                            VlrMoeda.Text = (0.0).ToString("#,##0.00")
                        End If

                        If Not DR.IsNull("FlgMoeda_") Then
                            ' When FlgMoeda_ is set, the rate box is locked so this dialog cannot
                            ' change that currency's rate.
                            If CBool(DR("FlgMoeda_")) Then
                                VlrMoeda.Enabled = False
                            End If
                        End If

                        DR = Nothing

                    Catch ex As Exception                                               'Apanha a Execption
                        Dim FormErro As New ObsaRen.Erro
                        FormErro.Produto = Principal.Produto
                        FormErro.CodErro.Text = ex.Message                              ';Mostra a mensagem descritiva
                        FormErro.ShowDialog()
                    End Try
                End If
            End If

            DS.Clear()                                                                  'Limpa o DataSet
        End Using

        ' This runs whether or not the Try above caught an error, so TextChanged is always active
        ' again after loading.
        Alterar = True                                                                  'Liga Alterar
    End Sub

    ''' <summary>
    ''' Checks run in this order: code, description, empty rate, numeric rate, then duplicate code;
    ''' the first failure shows its message, moves focus to that box and returns False.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim SqlStr As String = String.Empty

        If CodMoeda.Text.Trim = String.Empty Then                                       'Se não inseriu Código
            MsgBox(Funções.LoadString("F3439"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodMoeda.Focus()

            Return False                                                                ';Retorna Falso
        End If

        If DscMoeda.Text.Trim = String.Empty Then                                       'Se não inseriu Descrição
            MsgBox(Funções.LoadString("F3440"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscMoeda.Focus()

            Return False                                                                ';Retorna Falso
        End If

        If VlrMoeda.Text.Trim = String.Empty Then                                       'Se não inseriu Câmbio
            MsgBox(Funções.LoadString("F3441"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            VlrMoeda.Focus()

            Return False                                                                ';Retorna Falso
        End If

        ' IsNumeric uses the current culture, so the accepted decimal separator follows the system
        ' settings.
        If Not IsNumeric(VlrMoeda.Text) Then                                            'Se não inseriu um Número
            MsgBox(Funções.LoadString("F3442"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            VlrMoeda.Focus()

            Return False                                                                ';Retorna Falso
        End If

        ' The duplicate check runs only when inserting, because in edit mode the code box is
        ' disabled and the key cannot change.
        If Me.Tag = "IncluirMoeda" Then                                                 'Se o Form é para Incluir
            SqlStr = "SELECT CodMoeda_ " & _
                     "FROM Moedas " & _
                     "WHERE CodMoeda_ = '" & Funções.FixString(CodMoeda.Text) & "'"

            Using DS As DataSet = Funções.BDSelect(SqlStr)                              'Define um DataSet
                If DS.Tables.Count Then                                                 'Se houve retorno
                    If DS.Tables(0).Rows.Count Then                                     ';Se há Moeda com o mesmo Código
                        MsgBox(Funções.LoadString("F3443"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodMoeda.Focus()

                        ' Return inside Using still disposes the DataSet.
                        DS.Clear()                                                      ';Limpa o DataSet

                        Return False                                                    ';Retorna Falso
                    End If
                End If

                DS.Clear()                                                              'Limpa o DataSet
            End Using
        End If

        Return True                                                                     'Retorna Verdadeiro
    End Function

#End Region

End Class
