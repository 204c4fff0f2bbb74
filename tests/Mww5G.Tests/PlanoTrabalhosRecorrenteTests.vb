''' <summary>
''' The annual work plan (PlanoTrabalhos, built by AguardarPlanoTrabalhos into PlanoTrab) of an asset
''' whose recurring plan has its scheduled order inside the year.
''' </summary>
<Collection("BaseDados")>
Public Class PlanoTrabalhosRecorrenteTests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas
    Private ReadOnly Objecto As String = "OBJ" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
        BD.Inserir("TipTrabalho", ("CodTipTrb", DbType.String, "LUB"), ("DscTipTrb", DbType.String, "Lubrificação"), ("FlgPlando", DbType.Boolean, True), ("FlgSistem", DbType.Boolean, True))
        BD.Inserir("Objectos", ("CodObjeto", DbType.String, Objecto), ("DscObjeto", DbType.String, "Bomba"), ("FlgActivo", DbType.Boolean, True), ("FlgTipEnt", DbType.String, "I"))
        ' Every 3 months, followed by itself.
        BD.Inserir("Fichas", ("UltAptFic", DbType.Double, 1), ("CodFicha_", DbType.String, "LUB3M"), ("DscFicha_", DbType.String, "Lubrificar"), ("CodObjeto", DbType.String, Objecto),
                   ("CodTipTrb", DbType.String, "LUB"), ("PrdFicha_", DbType.Double, 2), ("NroPrdFic", DbType.Double, 3), ("CodFicPrx", DbType.String, "LUB3M"))
        BD.Inserir("Calibra", ("UltOrdClb", DbType.Double, 1), ("CodOrdClb", DbType.String, Objecto & "-1"), ("CodObjeto", DbType.String, Objecto), ("DscOrdClb", DbType.String, "Lubrificar"),
                   ("StaOrdClb", DbType.String, "PR"), ("CodTipTrb", DbType.String, "LUB"), ("CodFicha_", DbType.String, "LUB3M"), ("FlgTipEnt", DbType.String, "I"),
                   ("DatProClb", DbType.DateTime, New Date(2027, 2, 10)), ("DatProCld", DbType.DateTime, New Date(2027, 2, 10)))
        ' The asset list of the main window.
        Principal.CondiçãoObjecto = "SELECT Objectos.CodObjeto FROM Objectos WHERE Objectos.CodObjeto = '" & Objecto & "'"
    End Sub

    <Fact>
    Public Sub OPlanoMensalMostraCadaOcorrenciaDoPlanoNoSeuMes()
        Resposta.Responder("AguardarPlanoTrabalhos") = Sub(F)
                                                       End Sub
        With Principal.ImpPlanoTrabalhos
            .Show()
            .Ano.Text = "2027"
            .CBPlanoTrabalhos.SelectedIndex = 1
            .CBSistematico.Checked = True
            .OpPlanoTrabalhos.Checked = True
        End With
        Using Aguardar As New AguardarPlanoTrabalhos
            Assert.Equal(Windows.Forms.DialogResult.OK, Aguardar.ShowDialog())
            Using DS As DataSet = BD.F.BDSelect("SELECT PrdPlnTrb, CodObjMsc, TotHorMab FROM PlanoTrab WHERE UltPlnTrb = " & Aguardar.CodIntPlano & " AND (CodFicha_ = 'LUB3M' OR PrdPlnTrb = 60) ORDER BY PrdPlnTrb")
                Dim Linhas = DS.Tables(0).Rows.Cast(Of DataRow)
                Assert.Equal({2, 5, 8, 11, 60}, Linhas.Select(Function(R) CInt(R("PrdPlnTrb"))))
                ' One row of the grid, and its summary counts the four.
                Assert.Single(Linhas.Select(Function(R) CStr(R("CodObjMsc"))).Distinct())
                Assert.Equal(4, CInt(Linhas.Last()("TotHorMab")))
            End Using
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Principal.ImpPlanoTrabalhos.Hide()
        Resposta.Dispose()
    End Sub
End Class
