Imports Microsoft.Win32

''' <summary>
''' Sets the program up as its start does for a database on the SQL Server stand-in
''' (stubs/SqlServer, started by .ci/run): the registry values of the product's key that
''' Properties.MotorBD and Properties.Conexão read, then the structure built by
''' GalteTra's DB.ActualizarEstruturaBD. The values the key held before are put back at the end.
''' </summary>
Public Class BaseDados
    Implements IDisposable

    Public Const Produto As String = "MWW"
    Private ReadOnly Chave As String = New ObsaRen.Properties With {.Produto = Produto}.RegKeyPrincipal
    Private ReadOnly Anteriores As New Dictionary(Of String, Object)

    Public Sub New()
        Dim Porta As String = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
        If String.IsNullOrEmpty(Porta) Then Porta = "14330"
        Dim F As New ObsaRen.Functions With {.Produto = Produto}

        Using Reg As RegistryKey = Registry.CurrentUser.CreateSubKey(Chave)
            For Each Valor In New Dictionary(Of String, Object) From {
                    {"ini_MotorBD", "SQL"},
                    {"ini_Servidor", "127.0.0.1," & Porta},
                    {"ini_SqlBasedados", "ObsaRen" & Guid.NewGuid().ToString("N").Substring(0, 8)},
                    {"ini_SqlSecurity", 1},
                    {"ini_SqlUser", F.Encriptar("sa")},
                    {"ini_SqlPassword", F.Encriptar("sa")}}
                Anteriores(Valor.Key) = Reg.GetValue(Valor.Key)
                Reg.SetValue(Valor.Key, Valor.Value)
            Next
        End Using

        Try
            Dim R = New GalteTra.DB With {.Produto = Produto}.ActualizarEstruturaBD("SQL", New ObsaRen.Properties With {.Produto = Produto}.Conexão)
            If Not R.OK Then Throw New InvalidOperationException(R.Erro)
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using Reg As RegistryKey = Registry.CurrentUser.CreateSubKey(Chave)
            For Each Valor In Anteriores
                If Valor.Value Is Nothing Then Reg.DeleteValue(Valor.Key, False) Else Reg.SetValue(Valor.Key, Valor.Value)
            Next
        End Using
    End Sub
End Class

<CollectionDefinition("BaseDados")>
Public Class BaseDadosColeccao
    Implements ICollectionFixture(Of BaseDados)
End Class

''' <summary>
''' Answers the program's error dialog (Erro) as a user would, with OK, and keeps its message.
''' The data layer shows it modally on a failed query; created on the test's thread before the call.
''' </summary>
Public Class RespostaErro
    Implements IDisposable

    Public ReadOnly Mensagens As New List(Of String)
    Private WithEvents Relogio As New Timer With {.Interval = 100}

    Public Sub New()
        Relogio.Start()
    End Sub

    Private Sub Relogio_Tick(sender As Object, e As EventArgs) Handles Relogio.Tick
        For Each Janela In Application.OpenForms.OfType(Of ObsaRen.Erro).ToList()
            Mensagens.Add(Janela.CodErro.Text)
            Janela.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Relogio.Stop()
        Relogio.Dispose()
    End Sub
End Class

''' <summary>
''' Base of the tests on the database: an error dialog the program shows during a test is answered
''' (so the test does not hang) and fails the test, unless the test reads Resposta.Mensagens itself.
''' </summary>
Public MustInherit Class TesteBD
    Implements IDisposable

    Protected ReadOnly Resposta As New RespostaErro
    Protected EsperaErro As Boolean = False

    Public Sub Dispose() Implements IDisposable.Dispose
        Resposta.Dispose()
        If Not EsperaErro AndAlso Resposta.Mensagens.Count <> 0 Then
            Throw New InvalidOperationException("Erro: " & String.Join(" | ", Resposta.Mensagens))
        End If
    End Sub
End Class
