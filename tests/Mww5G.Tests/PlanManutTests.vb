''' <summary>
''' A maintenance plan (RegPlanManut) saved with changed documents: its links are pushed to the
''' planned orders (ActualizarFMPOT) that hold its tasks.
''' </summary>
<Collection("BaseDados")>
Public Class PlanManutTests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas
    Private ReadOnly Sufixo As String = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
    End Sub

    ''' <summary>A planned order holding tasks of two plans keeps the other plan's document when one plan's documents are saved.</summary>
    <Fact>
    Public Sub OsDocumentosDeUmPlanoFicamOsDeOutroPlanoNaMesmaOrdem()
        Dim OT As String = "OT" & Sufixo, Plano As Integer = New Random().Next(100000, 900000)
        BD.Inserir("Biblioteca", ("UltPlnMan", DbType.Double, Plano), ("CodPlnMan", DbType.String, "PA" & Sufixo))
        BD.Inserir("LinksBiblio", ("UltPlnMan", DbType.Double, Plano), ("CodDocMto", DbType.String, "A.pdf"), ("URLDocMto", DbType.Boolean, False), ("NomDocMto", DbType.String, "Manual A"))
        BD.Inserir("Calibra", ("CodOrdClb", DbType.String, OT), ("StaOrdClb", DbType.String, "PR"))
        For Each Tarefa In {(1, "PA"), (2, "PB")}
            BD.Inserir("TarefasOts", ("CodOrdClb", DbType.String, OT), ("UltAptTrf", DbType.Double, Tarefa.Item1), ("CodTipPrp", DbType.String, "B"),
                       ("CodPlnMan", DbType.String, Tarefa.Item2 & Sufixo), ("FlgPlnMan", DbType.Boolean, True))
        Next
        ' The document plan PB left on its task of the order.
        BD.Inserir("LinksOts", ("CodOrdClb", DbType.String, OT), ("CodDocMto", DbType.String, "B.pdf"), ("URLDocMto", DbType.Boolean, False), ("NomDocMto", DbType.String, "Manual B"),
                   ("FlgImpDef", DbType.String, "N"), ("CodTipDoc", DbType.String, "P"), ("UltAptTrf", DbType.Double, 2))
        Using Janela As New RegPlanManut
            Janela.CodPlanManut.Text = "PA" & Sufixo
            Janela.TDM.Tag = "1" : Janela.TDM.Text = "1"
            Janela.Tarefas.Tag = "" : Janela.DscPlanManut.Tag = ""
            Janela.CBInactivo.Tag = False
            GetType(RegPlanManut).GetField("DocAlterado", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Janela, True)
            Janela.ActualizarFMPOT()
        End Using
        Assert.Equal({"1 A.pdf", "2 B.pdf"}, BD.F.BDSelect("SELECT UltAptTrf, CodDocMto FROM LinksOts WHERE CodOrdClb = '" & OT & "' ORDER BY UltAptTrf").Tables(0).Rows.
                     Cast(Of DataRow).Select(Function(R) R(0) & " " & R(1)).ToArray())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Resposta.Dispose()
    End Sub
End Class
