''' <summary>
''' The main window shown modally, as Start shows it, and closed with "Terminar Sessão" (Principal.Sair).
''' </summary>
<Collection("BaseDados")>
Public Class FechoPrincipalTests

    Private ReadOnly BD As BaseDados

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        ' As at the program's start: Principal_Load reads the list mode only after it first captions the list.
        Principal.ModoVisualizacaoObjectos = Nothing
    End Sub

    ''' <summary>
    ''' The closing work runs (the seat row that the sign-in wrote in LogPostos is deleted) and ShowDialog
    ''' returns: Mono's Application.Exit, called by the closing, raised FormClosing again without end.
    ''' </summary>
    <Fact>
    Public Sub TerminarSessaoFechaAJanelaUmaVezERegressa()
        ' The seat's user as the program's application framework gives it (AuthenticationMode.Windows).
        Dim Anterior = Threading.Thread.CurrentPrincipal
        Threading.Thread.CurrentPrincipal = New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent())
        Dim Postos = Function() BD.F.BDSelect("SELECT LogURName FROM LogPostos WHERE CodFunCnr = 'ADMIN'").Tables(0).Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0)).Trim()).ToList()
        Try
            Using Resposta As New Respostas, Janela As New Principal(BaseDados.Produto, "ADMIN")
                Dim Utilizador As String = New ApplicationServices.User().Name
                BD.Inserir("LogPostos", ("CodFunCnr", DbType.String, "ADMIN"), ("LogPCName", DbType.String, My.Computer.Name),
                           ("LogURName", DbType.String, Utilizador), ("PrdIDName", DbType.String, BaseDados.Produto))
                Assert.Contains(Utilizador, Postos())
                Resposta.Responder("Principal") = Sub(F)
                                                  End Sub
                AddHandler Janela.Shown, Sub() Janela.BeginInvoke(Sub() Janela.Sair())
                Assert.Equal(Windows.Forms.DialogResult.OK, Janela.ShowDialog())
                Assert.DoesNotContain(Utilizador, Postos())
            End Using
        Finally
            Threading.Thread.CurrentPrincipal = Anterior
            ' The closing disposed the shared request windows and plug-ins (the program ends there): new ones for the other tests.
            Principal.PedManutenção = New PedidosMan
            Principal.PedArmazem = New PedidosMat
            Principal.PedCompra = New PedidosCmp
            Principal.PManager = New ObsaRen.PluginManager
        End Try
    End Sub
End Class
