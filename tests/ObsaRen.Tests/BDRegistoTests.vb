Imports Microsoft.Win32
Imports ObsaRen

''' <summary>
''' The database dialog (BD) on the product BaseDados configures: its load reads the key's values
''' by the names the program writes them (Mono's registry tells value names apart by case).
''' </summary>
<Collection("BaseDados")>
Public Class BDRegistoTests
    Inherits TesteBD

    Private ReadOnly F As New Functions With {.Produto = BaseDados.Produto}
    Private ReadOnly Chave As String = New Properties With {.Produto = BaseDados.Produto}.RegKeyPrincipal

    <Fact>
    Public Sub AbreComAAutenticacaoSQLGuardadaEGravaUmaSoPalavraPasse()
        Try
            Using Janela As New BD With {.Produto = BaseDados.Produto}
                Janela.Show()
                Dim Controlo = Function(Nome As String) Janela.Controls.Find(Nome, True)(0)
                Assert.True(DirectCast(Controlo("CBSQLAuthentication"), CheckBox).Checked)
                Assert.Equal("sa", Controlo("Utilizador").Text)
                Assert.Equal("sa", Controlo("PalavraPasse").Text)

                DirectCast(Controlo("Abrir"), Button).PerformClick()
                Assert.Equal(DialogResult.OK, Janela.DialogResult)

                Janela.DialogResult = DialogResult.None
                Controlo("PalavraPasse").Text = "outra"
                DirectCast(Controlo("Abrir"), Button).PerformClick()
                Assert.True(Janela.RegAlterado)
            End Using

            Using Reg As RegistryKey = Registry.CurrentUser.OpenSubKey(Chave)
                Dim Nomes = Reg.GetValueNames().Where(Function(N) String.Equals(N, "ini_SqlPassword", StringComparison.OrdinalIgnoreCase)).ToList()
                Assert.Equal({"ini_SqlPassword"}, Nomes)
                Assert.Equal("outra", F.Desencriptar(Reg.GetValue("ini_SqlPassword")))
            End Using
        Finally
            Using Reg As RegistryKey = Registry.CurrentUser.OpenSubKey(Chave, True)
                Reg.SetValue("ini_SqlPassword", F.Encriptar("sa"))
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub AbrirComOutroProvedorSQLDizQueAConfiguracaoMudou()
        Dim Anterior As Object = Registry.CurrentUser.OpenSubKey(Chave).GetValue("ini_ProvedorSql")
        Try
            Using Janela As New BD With {.Produto = BaseDados.Produto}
                Janela.Show()
                Dim Controlo = Function(Nome As String) Janela.Controls.Find(Nome, True)(0)
                Dim Provedor = DirectCast(Controlo("CBProvedorSQL"), ComboBox)
                Provedor.SelectedIndex = 1 - Provedor.SelectedIndex
                DirectCast(Controlo("Abrir"), Button).PerformClick()
                Assert.True(Janela.RegAlterado)
            End Using
        Finally
            Using Reg As RegistryKey = Registry.CurrentUser.OpenSubKey(Chave, True)
                If Anterior Is Nothing Then Reg.DeleteValue("ini_ProvedorSql", False) Else Reg.SetValue("ini_ProvedorSql", Anterior)
            End Using
        End Try
    End Sub

End Class
