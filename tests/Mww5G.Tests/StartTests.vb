Imports Microsoft.Win32

''' <summary>
''' The start (Start.Iniciar: registry, database, sign-in) with the user answering its dialogs.
''' </summary>
<Collection("BaseDados")>
Public Class StartTests

    ''' <summary>
    ''' RenovarPosto's checks in order: a wrong password and a disabled user are refused with their
    ''' message; the right password reaches the seat check, which unlicensed (no seats) refuses with
    ''' the seat log (LogPostos). The user then cancels the sign-in.
    ''' </summary>
    <Theory>
    <InlineData("ADMIN", "errada", "F1068")>
    <InlineData("INACTIVO", "admin", "F1069")>
    <InlineData("ADMIN", "admin", Nothing)>
    Public Sub EntradaVerificaPalavraPasseUtilizadorEPostos(Codigo As String, PalavraPasse As String, Mensagem As String)
        Using Resposta As New Respostas
            Resposta.Responder("RenovarPosto") = Sub(F)
                                                     F.Controls.Find("Utilizador", True)(0).Text = Codigo
                                                     F.Controls.Find("PalavraPasse", True)(0).Text = PalavraPasse
                                                     DirectCast(F.Controls.Find("OK", True)(0), Button).PerformClick()
                                                     If F.DialogResult = Windows.Forms.DialogResult.None Then F.DialogResult = Windows.Forms.DialogResult.Cancel
                                                 End Sub
            Assert.Equal("", New Start With {.Produto = BaseDados.Produto}.Iniciar())
            Assert.Equal(If(Mensagem Is Nothing, {"RenovarPosto", "LogPostos"}, {"RenovarPosto"}), Resposta.Abertas)
            Assert.Equal(If(Mensagem Is Nothing, {}, {New ObsaRen.Functions With {.Produto = BaseDados.Produto}.LoadString(Mensagem)}), Resposta.Mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub SemBaseDeDadosAbreODialogoDeBaseDeDados()
        Dim Chave As String = New ObsaRen.Properties With {.Produto = "IWW"}.RegKeyPrincipal
        Dim Anteriores As New Dictionary(Of String, Object)
        Using Reg As RegistryKey = Registry.CurrentUser.CreateSubKey(Chave)
            For Each Valor In {("ini_MotorBD", "JET"), ("ini_basedados", "")}
                Anteriores(Valor.Item1) = Reg.GetValue(Valor.Item1)
                Reg.SetValue(Valor.Item1, Valor.Item2)
            Next
        End Using
        Try
            Using Resposta As New Respostas
                Assert.Equal("", New Start With {.Produto = "IWW"}.Iniciar())
                Assert.Equal({"BD"}, Resposta.Abertas)
            End Using
        Finally
            Using Reg As RegistryKey = Registry.CurrentUser.CreateSubKey(Chave)
                For Each Valor In Anteriores
                    If Valor.Value Is Nothing Then Reg.DeleteValue(Valor.Key, False) Else Reg.SetValue(Valor.Key, Valor.Value)
                Next
            End Using
        End Try
    End Sub
End Class
