' Checks that, for the test product, the stored licence key reads as empty. Verifying it must give
' NONE for all three licence kinds, with 100 objects and 0 posts.
Imports ObsaRen

<Collection("BaseDados")>
Public Class LicenseTests
    Inherits TesteBD

    <Fact>
    Public Sub UmaLicencaVaziaENoneComOsLimitesSemLicenca()
        Dim Licenca As New License With {.Produto = BaseDados.Produto}

        Dim Chave = Licenca.ChaveLicenciamento
        Assert.Equal("", Chave)
        Dim Lic = Licenca.VerificarLicenciamento(Chave)

        Assert.Equal(License.TipoLic.NONE, Lic.TipoLic)
        Assert.Equal(License.TipoLic.NONE, Lic.TipoLicMats)
        Assert.Equal(License.TipoLic.NONE, Lic.TipoLicTorneLinWeb)
        Assert.Equal(100, Lic.Objectos)
        Assert.Equal(0, Lic.Postos)
    End Sub

End Class
