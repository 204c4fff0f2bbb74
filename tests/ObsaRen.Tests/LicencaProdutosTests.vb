Imports Microsoft.Win32
Imports ObsaRen

''' <summary>
''' The licence reads of each product (License, Properties) on the database BaseDados sets up, with
''' the product's registry key pointed at it as the program's start leaves it.
''' </summary>
<Collection("BaseDados")>
Public Class LicencaProdutosTests
    Inherits TesteBD

    <Fact>
    Public Sub CadaProdutoLeAsSuasColunasDeLicenca()
        Dim Origem As String = New Properties With {.Produto = BaseDados.Produto}.RegKeyPrincipal
        ' The express products (AWWE, IWWE, MWWE) always use Access (JET), which Mono lacks.
        For Each Produto In {"AWW", "IWW", "MWW"}
            Dim Anteriores As New Dictionary(Of String, Object)
            Using De As RegistryKey = Registry.CurrentUser.OpenSubKey(Origem), Para As RegistryKey = Registry.CurrentUser.CreateSubKey(New Properties With {.Produto = Produto}.RegKeyPrincipal)
                For Each Nome In {"ini_MotorBD", "ini_Servidor", "ini_SqlBasedados", "ini_SqlSecurity", "ini_SqlUser", "ini_SqlPassword"}
                    Anteriores(Nome) = Para.GetValue(Nome)
                    Para.SetValue(Nome, De.GetValue(Nome))
                Next
                Try
                    Dim Licenca As New License With {.Produto = Produto}
                    Assert.Equal("", Licenca.ChaveLicenciamento)
                    Dim Fim As Date = Licenca.DataFimLicenciamento
                    Dim Empresa As String = New Properties With {.Produto = Produto}.NomeEmpresa
                    Dim Versao As Version = New Properties With {.Produto = Produto}.VersaoNumero
                Finally
                    For Each Valor In Anteriores
                        If Valor.Value Is Nothing Then Para.DeleteValue(Valor.Key, False) Else Para.SetValue(Valor.Key, Valor.Value)
                    Next
                End Try
            End Using
            Assert.Empty(Resposta.Mensagens)
        Next
    End Sub

End Class
