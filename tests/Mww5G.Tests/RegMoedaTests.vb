''' <summary>
''' A currency added in RegMoeda is the one selected in the currency list, also where the list holds
''' a currency whose code begins with the new code.
''' </summary>
<Collection("BaseDados")>
Public Class RegMoedaTests

    Public Sub New(BD As BaseDados)
        BD.Entrar()
    End Sub

    <Fact>
    Public Sub AMoedaIncluidaFicaSeleccionadaNaLista()
        Dim Codigo As String = "M" & Guid.NewGuid().ToString("N").Substring(0, 4).ToUpper()
        With Principal.SelMoedas.LVParam
            .Items.Clear()
            .Items.Add(Codigo & "X")
        End With
        Using Janela As New RegMoeda With {.Tag = "IncluirMoeda"}
            Janela.Show()
            Janela.CodMoeda.Text = Codigo
            Janela.DscMoeda.Text = "Moeda"
            Janela.VlrMoeda.Text = "1"
            Assert.True(Janela.IncluirMoeda())
        End Using
        Assert.Equal({Codigo}, Principal.SelMoedas.LVParam.Items.Cast(Of ListViewItem).Where(Function(I) I.Selected).Select(Function(I) I.Text).ToArray())
    End Sub

End Class
