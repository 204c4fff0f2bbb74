Imports Microsoft.Win32
Imports ObsaRen

''' <summary>
''' Functions.LoadString reads the neutral resource ObsaRen.Resources in the culture of the chosen
''' language (ini_idioma of the product's key). The texts that the code compares must come back
''' non-empty and distinct, in pt-PT and, through the fallback, in another language.
''' </summary>
Public Class TextosTests

    Private Const Produto As String = "MWWE"

    Private Shared Function Textos(Idioma As Integer) As Dictionary(Of String, String)
        Dim Chave As String = New Properties With {.Produto = Produto}.RegKeyPrincipal
        Dim Cultura = Threading.Thread.CurrentThread.CurrentUICulture
        Using Reg As RegistryKey = Registry.CurrentUser.CreateSubKey(Chave)
            Dim Anterior = Reg.GetValue("ini_idioma")
            Reg.SetValue("ini_idioma", Idioma)
            Try
                Dim F As New Functions With {.Produto = Produto}
                ' F2171/F2172 are the endings AguardarPlanoTrabalhos tells apart with EndsWith;
                ' F2522/F2523/F1653/F2524 the criticality defaults CamposPersonalizados compares with;
                ' F1766 the default text of the maintenance requests filter.
                Return {"F2171", "F2172", "F2522", "F2523", "F1653", "F2524", "F1766"}.ToDictionary(Function(K) K, Function(K) F.LoadString(K))
            Finally
                If Anterior Is Nothing Then Reg.DeleteValue("ini_idioma", False) Else Reg.SetValue("ini_idioma", Anterior)
                Threading.Thread.CurrentThread.CurrentUICulture = Cultura
            End Try
        End Using
    End Function

    <Fact>
    Public Sub OsTextosComparadosSaoDistintosEmPortuguesENoutroIdioma()
        Dim PT = Textos(2)
        Assert.All(PT.Values, Sub(T) Assert.False(String.IsNullOrWhiteSpace(T)))
        Assert.Equal(PT.Count, PT.Values.Distinct().Count())
        Assert.False(PT("F2171").EndsWith(PT("F2172")) OrElse PT("F2172").EndsWith(PT("F2171")))

        ' en-GB has no resource of its own, so the neutral (Portuguese) texts are used.
        Assert.Equal(PT, Textos(0))
    End Sub

End Class
