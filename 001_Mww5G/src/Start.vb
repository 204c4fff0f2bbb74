''' <summary>
''' Janela inicial (MainForm de My.Application): escolhe o produto, prepara o registo, garante uma base
''' de dados utilizável com a estrutura actualizada, pede o utilizador e abre a janela Principal até o
''' utilizador sair. A própria janela não se vê.
''' </summary>
Public Class Start
    Inherits System.Windows.Forms.Form

    Public Produto As String = "MWW"
    Dim Funções As New Functions
    Dim Propriedades As New Properties

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        Size = New Size(1, 1)
    End Sub

    Private Sub Start_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Hide()
        'Produto: MWW, salvo se a linha de comandos indicar outro
        For Each Argumento As String In Environment.GetCommandLineArgs()
            If {"AWW", "IWW", "MWW", "AWWE", "IWWE", "MWWE"}.Contains(Argumento.ToUpper) Then Produto = Argumento.ToUpper
        Next
        Dim CodUtilizador As String = Iniciar()
        ' O fecho da Principal termina (ou reinicia, após mudar de base de dados) a aplicação.
        If CodUtilizador <> "" Then
            Dim FPrincipal As New Principal(Produto, CodUtilizador)
            Try
                FPrincipal.ShowDialog()
            Catch ex As ObjectDisposedException When FPrincipal.IsDisposed
                ' Sob Mono, o Shown corre antes do ciclo modal: fechada durante ele (actualização aceite com as moedas abertas),
                ' a janela já eliminada não entra no ciclo.
            End Try
        End If
        ' Sob Mono, o Application.Exit (também o do Restart) que o fecho da Principal chama no ciclo modal elimina esta
        ' janela e a mensagem de saída perde-se com ela: o ciclo principal não terminaria, o programa termina aqui.
        If IsDisposed Then Environment.Exit(0) Else Close()
    End Sub

    ''' <summary>
    ''' Valores do registo do produto, base de dados utilizável e entrada do utilizador. Devolve o código do utilizador, ou "" quando desiste.
    ''' </summary>
    Public Function Iniciar() As String
        Funções.Produto = Produto
        Propriedades.Produto = Produto
        Funções.VerificarRegistos()
        If Not ConfigurarBD() Then Return ""
        Return Entrar()
    End Function

    ''' <summary>
    ''' Actualiza a estrutura da base de dados configurada e testa-a; enquanto não servir, abre o
    ''' diálogo de base de dados do produto. False quando o utilizador fecha o diálogo.
    ''' </summary>
    Public Function ConfigurarBD() As Boolean
        Dim EstruturaBD As New GalteTra.DB With {.Produto = Produto}
        Do
            If Propriedades.Conexão <> "" Then
                Try
                    If EstruturaBD.ActualizarEstruturaBD(Propriedades.MotorBD, Propriedades.Conexão).OK AndAlso
                       New ObsaRen.DB().TestarEstruturaBD(Propriedades.MotorBD, Propriedades.Conexão) Then Return True
                Catch ex As Exception
                End Try
            End If
            Dim FBD As Form
            If Produto.EndsWith("E") Then
                FBD = New ObsaRen.BDExpress With {.Produto = Produto}
            Else
                FBD = New ObsaRen.BD With {.Produto = Produto}
            End If
            If FBD.ShowDialog() <> DialogResult.OK Then Return False
        Loop
    End Function

    ''' <summary>
    ''' Entrada com o diálogo RenovarPosto (palavra-passe, utilizador desactivado, postos e registo
    ''' em LogPostos), com o utilizador editável e preenchido com o último. Devolve o código do
    ''' utilizador, ou "" quando cancelada.
    ''' </summary>
    Public Function Entrar() As String
        Dim FEntrar As New RenovarPosto With {.Produto = Produto, .Funcionario = New ObsaRen.Parametros.Funcionario With {.CodFuncionario = Propriedades.Utilizador}}
        With FEntrar
            .Utilizador.ReadOnly = False
            .Utilizador.TabStop = True
            AddHandler .Utilizador.TextChanged, Sub() FEntrar.Funcionario.CodFuncionario = FEntrar.Utilizador.Text.Trim
            AddHandler .Load, Sub() FEntrar.Text = Funções.LoadString("F0020")
            If .ShowDialog() <> DialogResult.OK Then Return ""
            Propriedades.Utilizador = .Utilizador.Text.Trim
            Return .Utilizador.Text.Trim
        End With
    End Function

End Class
