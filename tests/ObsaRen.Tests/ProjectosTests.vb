' Writes project types and projects through Functions.BDInserir, then loads them through
' Parametros.CarregarTipoProjecto and Functions.CarregarProjecto. Those methods fill in the object
' passed to them, which the tests read afterwards. The two tests share one database, so each uses
' its own type codes (P… and Q…) to keep its rows apart.
Imports ObsaRen

''' <summary>
''' The kind of a project type as the project and work-order forms read it (Parametros.CarregarTipoProjecto,
''' Functions.CarregarProjecto): FlgSistem with FlgOrdClb is Criar OT, FlgSistem alone Gerir OT, anything
''' else Agrupar OT, as the project types list shows them.
''' </summary>
<Collection("BaseDados")>
Public Class ProjectosTests
    Inherits TesteBD

    Private ReadOnly F As New Functions With {.Produto = BaseDados.Produto}

    ''' <summary>
    ''' The description is always "Tipo " plus the code, so the loaded text for PCR is expected as
    ''' code, " - ", description.
    ''' </summary>
    Private Sub TipoProjecto(Codigo As String, Sistematico As Boolean, CriaOT As Boolean)
        Assert.True(F.BDInserir("TiposProj", {
            New Functions.Param With {.Campo = "CodTipPrj", .Tipo = DbType.String, .Valor = Codigo},
            New Functions.Param With {.Campo = "DscTipPrj", .Tipo = DbType.String, .Valor = "Tipo " & Codigo},
            New Functions.Param With {.Campo = "FlgSistem", .Tipo = DbType.Boolean, .Valor = Sistematico},
            New Functions.Param With {.Campo = "FlgOrdClb", .Tipo = DbType.Boolean, .Valor = CriaOT}}))
    End Sub

    <Fact>
    Public Sub CarregarTipoProjectoDaCriarGerirOuAgruparOT()
        TipoProjecto("PCR", True, True)
        TipoProjecto("PGE", True, False)
        TipoProjecto("PAG", False, False)
        Dim P As New Parametros With {.Produto = BaseDados.Produto}

        Dim Criar As New Parametros.TipoProjecto With {.CodTipoProjecto = "PCR"}
        Dim Gerir As New Parametros.TipoProjecto With {.CodTipoProjecto = "PGE"}
        Dim Agrupar As New Parametros.TipoProjecto With {.CodTipoProjecto = "PAG"}
        P.CarregarTipoProjecto(Criar)
        P.CarregarTipoProjecto(Gerir)
        P.CarregarTipoProjecto(Agrupar)

        Assert.Equal(Parametros.TipoProj.CriarOT, Criar.TipoProjecto)
        Assert.Equal(Parametros.TipoProj.GerirOT, Gerir.TipoProjecto)
        Assert.Equal(Parametros.TipoProj.AgruparOT, Agrupar.TipoProjecto)
        Assert.Equal("PCR - Tipo PCR", Criar.Texto)
    End Sub

    <Fact>
    Public Sub CarregarProjectoDaOTipoDoSeuTipoDeProjecto()
        TipoProjecto("QCR", True, True)
        TipoProjecto("QGE", True, False)
        ' Each tuple is (project code, internal number stored in UltPrjeto, project type code).
        For Each Linha In {("QCR-000001", 9101, "QCR"), ("QGE-000001", 9102, "QGE")}
            Assert.True(F.BDInserir("Projectos", {
                New Functions.Param With {.Campo = "UltPrjeto", .Tipo = DbType.Double, .Valor = Linha.Item2},
                New Functions.Param With {.Campo = "CodPrjeto", .Tipo = DbType.String, .Valor = Linha.Item1},
                New Functions.Param With {.Campo = "CodTipPrj", .Tipo = DbType.String, .Valor = Linha.Item3}}))
        Next

        Dim Criar As New Functions.Projecto With {.CodProjecto = "QCR-000001"}
        Dim Gerir As New Functions.Projecto With {.CodProjecto = "QGE-000001"}
        F.CarregarProjecto(Criar)
        F.CarregarProjecto(Gerir)

        ' The internal number comes back as the UltPrjeto value 9101 inserted above. The kind
        ' follows from the project's type row QCR.
        Assert.Equal(9101, Criar.CodIntProjecto)
        Assert.Equal(Parametros.TipoProj.CriarOT, Criar.TipoProjecto)
        Assert.Equal(Parametros.TipoProj.GerirOT, Gerir.TipoProjecto)
    End Sub

End Class
