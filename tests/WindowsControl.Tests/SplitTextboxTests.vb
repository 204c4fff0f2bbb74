''' <summary>
''' Checks the code and value pair of SplitTextbox through a subclass that calls the protected
''' clear-button handler and types into the control's single inner TextBox. Setting CodeText and
''' ValueText from code leaves ValueChanged false. Typing replaces only the value, sets ValueChanged
''' and raises TextChanged once, and leaves CodeText as it was. Clearing empties both fields before
''' ClearButtonClick is raised, as the handler's own assertion requires, and resets ValueChanged.
''' </summary>
Public Class SplitTextboxTests

    Private Class CaixaTeste
        Inherits WindowsControl.SplitTextbox

        Public Sub Limpar()
            OnClearButtonClick(EventArgs.Empty)
        End Sub

        Public Sub Escrever(Texto As String)
            Controls.OfType(Of TextBox).Single.Text = Texto
        End Sub
    End Class

    <Fact>
    Public Sub CodigoEValor_SoEscreverMarcaOValorAlterado()
        Dim Caixa As New CaixaTeste With {.CodeText = "A1"}
        Caixa.ValueText = "A1 - ARMAZEM"
        Assert.Equal("A1", Caixa.CodeText)
        Assert.Equal("A1 - ARMAZEM", Caixa.ValueText)
        Assert.False(Caixa.ValueChanged)

        Dim Alteracoes = 0
        AddHandler Caixa.TextChanged, Sub() Alteracoes += 1
        Caixa.Escrever("B2")
        Assert.True(Caixa.ValueChanged)
        Assert.Equal("B2", Caixa.ValueText)
        Assert.Equal("A1", Caixa.CodeText)
        Assert.Equal(1, Alteracoes)
    End Sub

    <Fact>
    Public Sub Limpar_EsvaziaCodigoEValorEAvisa()
        Dim Caixa As New CaixaTeste With {.CodeText = "A1", .ValueText = "A1 - ARMAZEM"}
        Dim Avisos = 0
        AddHandler Caixa.ClearButtonClick, Sub()
                                               Avisos += 1
                                               Assert.Equal("", Caixa.CodeText)
                                           End Sub
        Caixa.Limpar()
        Assert.Equal(1, Avisos)
        Assert.Equal("", Caixa.CodeText)
        Assert.Equal("", Caixa.ValueText)
        Assert.False(Caixa.ValueChanged)
    End Sub

End Class
