''' <summary>
''' This dialog creates or edits one specialty. Tag picks the mode, CodPai gives the parent, and the
''' tree in SelEspecialidade is updated to match what was saved.
''' </summary>
Public Class RegEspecialidade

#Region " Declaraçao de Variaveis "
    ''' <summary>
    ''' While False, the TextChanged handlers leave Aplicar alone. Aplicar_Click sets it False while
    ''' it resets the boxes after an insert, so the reset does not count as a change.
    ''' </summary>
    Private Alterar As Boolean = True   'Boolean que indica se o controlo de teclado deve desactivar ou não o botao Aplicar
    Dim DS As New DataSet 'DataSet que recebe os dados da BD
    Dim Funções As New ObsaRen.Functions 'Importar class Functions (Class onde esta armazenado os métodos genericos utilizados em +1 form)
    Private Node As TreeNode 'Variavel do tipo TreeNode que contem o No seleccionado na TreeView da Form Especialidades
    ''' <summary>
    ''' The caller must set this before the form loads. It is the full code of the parent and is
    ''' stored as CodDepto_. It is also the prefix of CodCompleto. Empty or Nothing means the code
    ''' is top level.
    ''' </summary>
    Public CodPai As String 'Variavel Publica que contem o Codigo completo do Pai da Especialidade a ser criada ou alterada


#End Region

#Region " Controlos Form "

    ' 	Nome do Movimento: 				RegEspecialidade_Load
    ' 	Nome Técnico:					RegEspecialidade_Load
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						(Nenhum)
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		--- N/A ---
    ' 	Processamento:					Acçoes e Configuraçoes iniciais

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    '---------------------------------------------------------------------------------------
    'Acçoes e Configuraçoes iniciais
    '---------------------------------------------------------------------------------------
    Private Sub RegEspecialidade_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Optimizacao do Programador
        Funções.Produto = Produto

        With Funções
            LBNivelSuperior.Text = .LoadString("F0465") & ":"
            LBCodCompleto.Text = .LoadString("F0466") & ":"
            LBCódigo.Text = .LoadString("F0181") & ":"
            LBDescrição.Text = .LoadString("F0137") & ":"
            LBCustoHH.Text = .LoadString("F0127") & ":"
            LBPrecoHH.Text = .LoadString("F3418") & ":"
            LBDisponibilidade.Text = .LoadString("F0467") & ":"
            LBUndDisponibilidade.Text = .LoadString("F0468")
            LBImprevistos.Text = .LoadString("F0469") & ":"

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

        End With

        ' The Tag must match one of these two strings exactly. Any other value leaves the title
        ' and boxes as designed, and then OK and Aplicar do nothing.
        If Me.Tag = "AlterarEspecialidade" Then 'Tag contem a acção à qual o 'user' pediu na janela SelEspecialidade
            Me.Text = Funções.LoadString("F0273") 'Título da Form = Alterar Especialidade

            Código.Enabled = False 'Desactivar 'Código '

        End If

        If Me.Tag = "IncluirEspecialidade" Then 'Tag contem a acção à qual o 'User' pediu na janela SelEspecialidade

            Me.Text = Funções.LoadString("F0470") 'Título da Form: Criar Nível Inferior

            ' These boxes start at zero so ValidarDados accepts them if the user never touches
            ' them.
            CustoHH.Text = CDbl(0).ToString("#,##0.00") 'Limpa TextBox por defeito
            PrecoHH.Text = CDbl(0).ToString("#,##0.00") 'Limpa TextBox por defeito
            Imprevistos.Text = CStr(0) 'Limpa TextBox por defeito

        End If

        ' This is read once, at load. In edit mode AlterarFunção renames this node. In insert mode
        ' IncluirFunção adds the new child under it. So the selection in SelEspecialidade must be
        ' on the right node before this form loads.
        Node = SelEspecialidade.TVParam.SelectedNode 'Passa para a Variavel 'Node' o No Seleccionado na Form SelEspecialidade

        ' Keep this after the text assignments above. Setting those boxes raises TextChanged,
        ' which enables Aplicar, so the dialog opens with Aplicar off only because this line runs
        ' last.
        Aplicar.Enabled = False 'Desactiva o butão Aplicar

    End Sub

#End Region

#Region " Controlos Butões "

    ' 	Nome do Movimento: 				Aplicar_Click
    ' 	Nome Técnico:				'Aplicar_Click
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						(Nenhum)
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		--- N/A ---
    ' 	Processamento:					Clica-se em Aplicar para alterar Especialidades existentes ou incluir novas Especialidades
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        'verifica se quer alterar o Pai
        If Me.Tag = "AlterarEspecialidade" Then 'Tag contem a acção à qual o 'user' pediu na janela SelEspecialidade

            'Verifica se tem premissões de utilização
            If Funções.VerificarAcesso(Utilizador, "WIZ106", True) = True Then
                'Alterar Função
                If AlterarFunção() = True Then 'Alterar Actividade
                    'Desactivar butaum Aplicar
                    Aplicar.Enabled = False
                End If

            End If
        End If

        ' This is a separate If, not an Else. Only one of the two Tag values can match, so at most
        ' one branch runs.
        If Me.Tag = "IncluirEspecialidade" Then
            'Verifica se tem premissões de utilização
            If Funções.VerificarAcesso(Utilizador, "WIZ106", True) = True Then

                'Incluir 'Função'
                If IncluirFunção() = True Then 'Adicionar Actividade

                    'limpar controlos
                    Alterar = False

                    ' Clearing Código raises Código_TextChanged, which puts CodCompleto back to
                    ' CodPai, so the next entry starts under the same parent.
                    Código.Text = ""
                    Descrição.Text = ""
                    CustoHH.Text = CDbl(0).ToString("#,##0.00")
                    PrecoHH.Text = CDbl(0).ToString("#,##0.00")
                    Disponibilidade.Text = ""
                    Imprevistos.Text = CStr(0)

                    'Desactivar butaum Aplicar
                    Aplicar.Enabled = False

                    ' Restore this only after every box is reset, or the last assignment would
                    ' turn Aplicar back on.
                    Alterar = True
                End If
            End If
        End If

    End Sub


    ' 	Nome do Movimento: 				Cancelar_Click
    ' 	Nome Técnico:				'Cancelar_Click
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						(Nenhum)
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		--- N/A ---
    ' 	Processamento:					Clica-se em Cancelar para Sair da Form sem efectuar alterações
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        'Limpar DataSet
        DS.Clear()

        ' The designer also sets DialogResult.Cancel on this button. Setting it here as well
        ' closes the modal dialog.
        Me.DialogResult = DialogResult.Cancel 'diz ao formulário q chamou que quer cancelar

    End Sub

    ' 	Nome do Movimento: 				OK_Click
    ' 	Nome Técnico:				'OK_Click
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						(Nenhum)
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		--- N/A ---
    ' 	Processamento:					Clica-se em OK paar guradar as alterações e fechar
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        'verifica se quer alterar o Pai
        If Me.Tag = "AlterarEspecialidade" Then 'Tag contem a acção à qual o 'user' pediu na janela SelEspecialidade

            'Verifica se tem premissões de utilização
            If Funções.VerificarAcesso(Utilizador, "WIZ106", True) = True Then
                'Alterar Função
                If AlterarFunção() = True Then 'Alterar Actividade
                    'Limpar DataSet
                    DS.Clear()
                    ' Setting DialogResult closes a modal dialog. On any failure the form stays
                    ' open, with focus on the field ValidarDados rejected.
                    Me.DialogResult = DialogResult.OK 'diz ao formulário q chamou que deve fechar e proceder à alteração

                End If
            End If
        End If

        If Me.Tag = "IncluirEspecialidade" Then
            'Verifica se tem premissões de utilização
            If Funções.VerificarAcesso(Utilizador, "WIZ106", True) = True Then

                'Incluir 'Função'
                If IncluirFunção() = True Then 'Adicionar Actividade
                    'Limpar DataSet
                    DS.Clear()
                    ' This is the same rule as the edit branch. The dialog closes only after the
                    ' insert succeeds.
                    Me.DialogResult = DialogResult.OK 'diz ao formulário q chamou que deve fechar e proceder à alteração

                End If
            End If
        End If


    End Sub

#End Region

#Region " Rotinas para SQL "

    ' 	Nome do Movimento: 				AlterarFunção
    ' 	Nome Técnico:					AlterarFunção
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						(Nenhum)
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		Boolean
    ' 	Processamento:					Rotina responsável por alterar dados da Especialidade
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function AlterarFunção() As Boolean

        'VARIAVEIS____________________________________________________________
        Dim Ssql As String = String.Empty 'string para guardar o comando sql

        ' The upper bound is 6, so the array has 7 elements, indices 0 to 6.
        Dim Parametros(6) As ObsaRen.Functions.Param  'Define o Array Param para a Especialidade (7 Argumentos)
        ' This array holds the single cost field copied to Funcionario.
        Dim PM(0) As ObsaRen.Functions.Param 'Define o Array Param para Copiar a Alteraçao de CustoHH do Funcionário (1 Argumento)


        ' Nothing is written unless every field passes. ValidarDados stops at the first bad field
        ' and shows one message.
        If ValidarDados() = True Then
            'Define os 7 Paramentros da Especialidade

            Parametros(0).Campo = "CodDepto_"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = CodPai

            Parametros(1).Campo = "CodEspCld"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = CodCompleto.Text

            Parametros(2).Campo = "DscEspCld"
            Parametros(2).Tipo = DbType.String
            Parametros(2).Valor = Descrição.Text

            Parametros(3).Campo = "CstEspCld"
            Parametros(3).Tipo = DbType.Double
            ' The value passed is the formatted text from the box, with separators, not a Double.
            Parametros(3).Valor = CustoHH.Text

            Parametros(4).Campo = "PrcEspCld"
            Parametros(4).Tipo = DbType.Double
            Parametros(4).Valor = PrecoHH.Text

            Parametros(5).Campo = "DspEspCld"
            Parametros(5).Tipo = DbType.Double
            ' The stored availability comes from CalcularDisponibilidade for the full code, not
            ' from any box on the form.
            Parametros(5).Valor = Funções.CalcularDisponibilidade(CodCompleto.Text)

            Parametros(6).Campo = "ImpEspCld"
            Parametros(6).Tipo = DbType.Double
            ' CInt rounds to the nearest whole number, with halves going to the even one. So
            ' "12.5" is stored as 12 and "13.5" as 14.
            Parametros(6).Valor = CInt(Imprevistos.Text)


            ' The row is matched on the full code. In edit mode Código is disabled, so CodCompleto
            ' still equals the stored key.
            If Funções.BDActualizar("Especialidade", Parametros, "CodEspCld = '" & Funções.FixString(CodCompleto.Text) & "'") = True Then
                ' The prompt only appears when CustoHH.Tag holds a number, and only when that
                ' number differs from the new cost. Both sides go through CDbl, so "1,000.00" and
                ' 1000 count as equal.
                If IsNumeric(CustoHH.Tag) Then
                    If CDbl(CustoHH.Tag) <> CDbl(CustoHH.Text) Then
                        If MsgBox(Funções.loadstring("F3249"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Funções.loadstring("F0020")) = MsgBoxResult.Yes Then

                            PM(0).Campo = "CstEspCld"
                            PM(0).Tipo = DbType.Double
                            PM(0).Valor = CustoHH.Text


                            ' This copies the new cost to every Funcionario row with this
                            ' specialty code. Its result does not change what this function
                            ' returns.
                            Funções.BDActualizar("Funcionario", PM, "CodEspCld = '" & Funções.FixString(CodCompleto.Text) & "'")
                        End If
                    End If
                End If
                ' The tree label changes only after the update succeeds, so it never shows unsaved
                ' text.
                Node.Text = Código.Text.Trim & " - " & Descrição.Text.Trim

                Return True
            End If

        End If

        ' This is reached when validation or the update fails. The caller then keeps the form
        ' open.
        Return False
    End Function

    '_____________________________________________________________________________________

    ' 	Nome do Movimento: 				IncluirFunção
    ' 	Nome Técnico:					IncluirFunção
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						(Nenhum)
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		Boolean
    ' 	Processamento:					Rotina responsável por inserir nova Especialidade
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function IncluirFunção() As Boolean

        Dim Parametros(6) As ObsaRen.Functions.Param

        If ValidarDados() = True Then 'Validar Dados Form

            Parametros(0).Campo = "CodDepto_"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = CodPai

            Parametros(1).Campo = "CodEspCld"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = CodCompleto.Text

            Parametros(2).Campo = "DscEspCld"
            Parametros(2).Tipo = DbType.String
            Parametros(2).Valor = Descrição.Text

            Parametros(3).Campo = "CstEspCld"
            Parametros(3).Tipo = DbType.Double
            Parametros(3).Valor = CustoHH.Text

            Parametros(4).Campo = "PrcEspCld"
            Parametros(4).Tipo = DbType.Double
            Parametros(4).Valor = PrecoHH.Text

            Parametros(5).Campo = "DspEspCld"
            Parametros(5).Tipo = DbType.Double
            Parametros(5).Valor = Funções.CalcularDisponibilidade(CodCompleto.Text)

            Parametros(6).Campo = "ImpEspCld"
            Parametros(6).Tipo = DbType.Double
            Parametros(6).Valor = CInt(Imprevistos.Text)

            If Funções.BDInserir("Especialidade", Parametros) = True Then 'Executar Inserçao

                ' Responsável por inserir o 'Clone' do No_Nivel Inferior na TreeView da Form 'SelEspecialidades'     +

                Dim NewNode As TreeNode = New TreeNode 'Cria Nó Novo

                ' The node's Tag carries the full code, not the typed part.
                NewNode.Tag = CodCompleto.Text.Trim 'Insere o Codigo Novo da Especialidade a inserir na treeview
                NewNode.Text = CodCompleto.Text.Trim & " - " & Descrição.Text.Trim 'Carrega o node com o Código + Descrição
                NewNode.SelectedImageIndex = 5 'Ícone seleccionado
                NewNode.ImageIndex = 5 'Ícone normal

                ' Node is the parent here. Expanding it makes the new child visible.
                With Node : .Nodes.Add(NewNode) : .Expand() : End With 'Adiciona o novo no

                Param1.N1 = CodCompleto.Text.Trim

                'Vai à treeview da form SelEspecialidade
                'Ordena os nos de acordo com o seu conteudo (Sort) e seleccina o nó (selectednode)
                With SelEspecialidade.TVParam
                    ' Sorting can reorder the nodes, so the parent is selected again afterwards.
                    .Sort() : .SelectedNode = Node
                End With
                Return True
            End If
        End If

        Return False

    End Function

#End Region

#Region "    Rotinas Relativas ao Funionemtno da Form  "

    ' 	Nome do Movimento: 				CodCompleto_Paint
    ' 	Nome Técnico:					CodCompleto_Paint
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CodCompleto.Paint, NivelSuperior.Paint, Disponibilidade.Paint
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		--- N/A ---
    ' 	Processamento:					Cria um contorno azul bebé em cada label readonly
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub CodCompleto_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CodCompleto.Paint, NivelSuperior.Paint, Disponibilidade.Paint
        'Cria um quadro / moldura
        Dim R As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        ' The rectangle is one pixel smaller than the label because DrawRectangle covers width + 1
        ' pixels. A full-size rectangle would lose its right and bottom edges.
        e.Graphics.DrawRectangle(Pens.CadetBlue, R)


    End Sub

    ' 	Nome do Movimento: 				Código_GotFocus
    ' 	Nome Técnico:					Código_GotFocus
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrecoHH.GotFocus,
    ' 	CustoHH.GotFocus, Descrição.GotFocus, Imprevistos.GotFocus, Código.GotFocus
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		--- N/A ---
    ' 	Processamento:					Ao dar entrada no controlo Via 'Tab' o conteudo é selecctionado
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub Código_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrecoHH.GotFocus, CustoHH.GotFocus, Descrição.GotFocus, Imprevistos.GotFocus, Código.GotFocus
        ' Selecting everything on focus means typing replaces the old value instead of adding to
        ' it.
        CType(sender, TextBox).SelectAll()

    End Sub

    ' 	Nome do Movimento: 				Código_KeyPress
    ' 	Nome Técnico:					Código_KeyPress
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Código.KeyPress
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		--- N/A ---
    ' 	Processamento:					Neste controlo os pontos sao ignorados para permitir no final unir os codigos
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub Código_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Código.KeyPress
        ' The dot is swallowed because it separates levels in the full code built in
        ' Código_TextChanged.
        If e.KeyChar = "." Then e.KeyChar = ""
    End Sub

    ' 	Nome do Movimento: 				Código_TextChanged
    ' 	Nome Técnico:					Código_TextChanged
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						 ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Código.TextChanged
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		--- N/A ---
    ' 	Processamento:					Ao detectar alguma mudança nos dados, o butão Apply é activado
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub Código_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Código.TextChanged
        'Sobrepoe o evento de alteraçao com um processamento necessário para mostrar o 'codigo final' de cada Especialidade

        If Alterar = True Then  'Variavel que contem informação se se pode alterar estado do botao Aplicar
            Aplicar.Enabled = True 'Activar botao Aplicar
        End If

        ' An empty code shows just the parent code. This also keeps a trailing dot off the full
        ' code.
        If Código.Text = "" Then
            CodCompleto.Text = CodPai
            Exit Sub
        End If


        If String.IsNullOrEmpty(CodPai) Then
            CodCompleto.Text = Código.Text
        Else
            ' The full code is the parent code, a dot and the typed code. For example, "A.B" and
            ' "C" give "A.B.C". With no parent, "C" stays "C".
            CodCompleto.Text = CodPai & "." & Código.Text
        End If

    End Sub

    ' 	Nome do Movimento: 				CustoHH_KeyPress
    ' 	Nome Técnico:					CustoHH_KeyPress
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoHH.KeyPress,
    ' 	PrecoHH.KeyPress, Imprevistos.KeyPress
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		--- N/A ---
    ' 	Processamento:					Valida Inputs numericos (Decimais)
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub CustoHH_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoHH.KeyPress, PrecoHH.KeyPress, Imprevistos.KeyPress
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)

    End Sub

    ' 	Nome do Movimento: 				CustoHH_LostFocus
    ' 	Nome Técnico:					CustoHH_LostFocus
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						ByVal sender As System.Object,ByVal e As System.EventArgs) Handles CustoHH.LostFocus
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		--- N/A ---
    ' 	Processamento: 					Formata o valor introduzido
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub CustoHH_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoHH.LostFocus
        ' An empty cost becomes 0.00 instead of failing the required-field check later.
        If CustoHH.Text = "" Then 'Se o Texto estiver vazio
            CustoHH.Text = CDbl(0).ToString("#,##0.00") : Exit Sub
        End If
        ' Text that is not numeric is left as typed, so ValidarDados can report it. Number
        ' formatting follows the current culture. For example, 1234.5 becomes "1,234.50" where the
        ' comma groups thousands and the dot marks decimals.
        If IsNumeric(CustoHH.Text) Then 'Verifica se tem valor numérico
            CustoHH.Text = CDbl(CustoHH.Text).ToString("#,##0.00") 'Formata a casa decimal e os separadores decimal e de milhar
        End If

    End Sub

    Private Sub PrecoHH_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrecoHH.LostFocus
        ' An empty price becomes 0.00, the same as the cost.
        If PrecoHH.Text = "" Then 'Se o Texto estiver vazio
            PrecoHH.Text = CDbl(0).ToString("#,##0.00") : Exit Sub
        End If
        If IsNumeric(PrecoHH.Text) Then 'Verifica se tem valor numérico
            PrecoHH.Text = CDbl(PrecoHH.Text).ToString("#,##0.00") 'Formata a casa decimal e os separadores decimal e de milhar
        End If

    End Sub


    ' 	Nome do Movimento: 				Descrição_TextChanged
    ' 	Nome Técnico:					Descrição_TextChanged
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrecoHH.TextChanged,
    ' 	CustoHH.TextChanged, Imprevistos.TextChanged, Descrição.TextChanged
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		--- N/A ---
    ' 	Processamento:					Activa o Aplicar
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub Descrição_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrecoHH.TextChanged, CustoHH.TextChanged, Imprevistos.TextChanged, Descrição.TextChanged
        If Alterar = True Then 'Variavel que contem informação se se pode alterar estado do botao Aplicar
            Aplicar.Enabled = True 'Activar botao Aplicar
        End If
    End Sub

    Private Sub Imprevistos_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Imprevistos.LostFocus
        ' An empty percentage becomes "0". Unlike cost and price, it is not given decimals.
        If Imprevistos.Text = "" Then 'Se o Texto estiver vazio
            Imprevistos.Text = CStr(0) : Exit Sub
        End If

    End Sub
#End Region

#Region "    Rotinas de Controlo "

    ' 	Nome do Movimento: 				ValidarDados
    ' 	Nome Técnico:					ValidarDados
    ' 	Data Criação:					Segunda, 13 de Outubro de 2003
    ' 	Parâmetros:						(Nenhum)
    ' 	Descrição Parâmetros:			--- N/A ---
    ' 	Valor de Retorno:
    ' 	Descrição Valor Retorno:		Boolean
    ' 	Processamento:					Valida todos os Campos da Form
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function ValidarDados() As Boolean

        Dim StrSQL As String = String.Empty

        'VALIDAR DADOS
        'Verificar Dados Obrigatórios
        If String.IsNullOrEmpty(Código.Text.Trim) Then
            MsgBox(Funções.LoadString("F0471"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            Código.Focus()
            Return False
        End If

        ' The limit is on the full code, not on the typed part. Código allows 20 characters, but
        ' the parent prefix and dot add to that. For example, a 5-character parent and a
        ' 15-character code give 21, which is rejected.
        If CodCompleto.Text.Length > 20 Then
            MsgBox(Funções.LoadString("F0472"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            Código.Focus()
            Return False
        End If

        If String.IsNullOrEmpty(Descrição.Text.Trim) Then
            MsgBox(Funções.LoadString("F0473"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            Descrição.Focus()
            Return False
        End If

        If String.IsNullOrEmpty(CustoHH.Text.Trim) Then
            MsgBox(Funções.LoadString("F0523"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            CustoHH.Focus()
            Return False
        End If

        If IsNumeric(CustoHH.Text) = False Then
            MsgBox(Funções.LoadString("F0474"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            CustoHH.Focus()
            Return False
        End If

        If String.IsNullOrEmpty(PrecoHH.Text.Trim) Then
            MsgBox(Funções.LoadString("F3419"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            PrecoHH.Focus()
            Return False
        End If

        If IsNumeric(PrecoHH.Text) = False Then
            MsgBox(Funções.LoadString("F3420"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            PrecoHH.Focus()
            Return False
        End If

        If String.IsNullOrEmpty(Imprevistos.Text.Trim) Then
            MsgBox(Funções.LoadString("F1298"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            Imprevistos.Focus()
            Return False
        End If

        If IsNumeric(Imprevistos.Text) = False Then
            MsgBox(Funções.LoadString("F0475"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            Imprevistos.Focus()
            Return False
        End If

        ' Only the upper bound is checked here, and 100 itself passes. The check uses CDbl, so
        ' "100.5" is rejected.
        If CDbl(Imprevistos.Text) > 100 Then
            MsgBox(Funções.LoadString("F0476"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            Imprevistos.Focus()
            Return False
        End If

        ' Only inserts need the duplicate check. In edit mode the code cannot change.
        If Me.Tag = "IncluirEspecialidade" Then
            'SE Tag=INCLUIR
            'VERIFICAR se EXISTE OUTRO REGISTO COM MESMO CODIGO

            StrSQL = "SELECT CodEspCld FROM Especialidade WHERE CodEspCld = '" & Funções.FixString(CodCompleto.Text) & "'"

            'Carregar Dados da BD na DS
            DS = Funções.BDSelect(StrSQL)

            'Validar Resultados
            If DS.Tables.Count <> 0 Then 'Se a DataSet nao estiver vazia
                ' Any row already using the same full code counts as a duplicate.
                If DS.Tables(0).Rows.Count <> 0 Then
                    MsgBox(Funções.LoadString("F0477"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                    Código.Focus()
                    DS.Clear()
                    Return False

                End If
            End If

            ' Only the rows are cleared. The DataSet object is kept for the next check.
            DS.Clear() 'Limpa DataSet

        End If

        Return True
    End Function

#End Region
End Class
