''' <summary>
''' Checks DateControl.DateValue under the pt-PT culture, which EmPortugues sets on the current
''' thread and restores even when an assertion fails. A dd/MM/yyyy text reads back unchanged. A Date
''' carrying a time reads back as its date alone, which converts back to midnight of that day.
''' Setting an empty text clears the value and raises DateValueChanged exactly once, and assigning
''' Nothing also reads back as empty.
''' </summary>
Public Class DateControlTests

    Private Shared Sub EmPortugues(Accao As Action)
        Dim Anterior = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-PT")
        Try
            Accao()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Anterior
        End Try
    End Sub

    <Fact>
    Public Sub DateValue_GuardaADataNoFormatoDoPrograma()
        EmPortugues(Sub()
                        Dim Data As New WindowsControl.DateControl
                        Data.DateValue = "15/03/2024"
                        Assert.Equal("15/03/2024", Data.DateValue)
                        ' A date with a time, as the forms assign from the database, shows the date only.
                        Data.DateValue = New Date(2024, 3, 16, 10, 30, 0)
                        Assert.Equal("16/03/2024", Data.DateValue)
                        Assert.Equal(New Date(2024, 3, 16), CDate(Data.DateValue))
                    End Sub)
    End Sub

    <Fact>
    Public Sub DateValue_VazioELidoComoVazio()
        EmPortugues(Sub()
                        Dim Data As New WindowsControl.DateControl With {.DateValue = "15/03/2024"}
                        Dim Alteracoes = 0
                        AddHandler Data.DateValueChanged, Sub() Alteracoes += 1
                        Data.DateValue = ""
                        Assert.Equal("", Data.DateValue)
                        Assert.Equal(1, Alteracoes)
                        Data.DateValue = Nothing
                        Assert.Equal("", Data.DateValue)
                    End Sub)
    End Sub

End Class
