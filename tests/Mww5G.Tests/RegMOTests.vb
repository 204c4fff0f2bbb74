''' <summary>
''' A labour record (RegMO): the paid travel hours of a trip that starts inside the employee's stop
''' window of the day and ends the next day.
''' </summary>
<Collection("BaseDados")>
Public Class RegMOTests

    Public Sub New(BD As BaseDados)
        BD.Entrar()
    End Sub

    <Fact>
    Public Sub UmaViagemQueComecaNaParagemENoDiaSeguinteAcabaNaoPagaOsMinutosDaParagem()
        Dim Dia As New Date(2026, 3, 2)
        Using Janela As New RegMO
            ' 22:00 to 06:00 with the stop from 21:00 to 23:00: 23:00 to 06:00 are paid.
            Assert.Equal(7.0, Janela.CalcularMobilidade(Dia.AddHours(22), Dia.AddDays(1).AddHours(6), Dia.AddHours(21), Dia.AddHours(23)))
            ' 12:30 to 02:00 with the stop from 12:00 to 13:00: 13:00 to 02:00 are paid.
            Assert.Equal(13.0, Janela.CalcularMobilidade(Dia.AddHours(12.5), Dia.AddDays(1).AddHours(2), Dia.AddHours(12), Dia.AddHours(13)))
        End Using
    End Sub

End Class
