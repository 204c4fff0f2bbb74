''' <summary>
''' The formula editors' decimal key on a formula that is one bracketed number, and the currency
''' converters of a cost field: opened with a currency and an amount while the currency table has no
''' usable row, and the warehouse converter turning an amount typed in the global currency into the
''' document's currency at the document's rate.
''' </summary>
<Collection("BaseDados")>
Public Class ConversoresFormulasTests
    Private ReadOnly BD As BaseDados

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
    End Sub

    Private Shared Sub Enter(Janela As Form)
        GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Janela, {New KeyEventArgs(Keys.Enter)})
    End Sub

    <Fact>
    Public Sub AVirgulaNumNumeroEntreParentesesMantemOsParenteses()
        Using Simples As New EditorFormulaSimples, Composto As New EditorFormulaComposto
            For Each Editor In {(Simples.Formula, New Action(Of String)(AddressOf Simples.ConstruirFormula)),
                                (Composto.Formula, New Action(Of String)(AddressOf Composto.ConstruirFormula))}
                For Each Caso In {("(12", "(12,"), ("((12,5", "((12,5"), ("(3)", "(3)")}
                    Editor.Item1.Text = Caso.Item1
                    Editor.Item2(",")
                    Assert.Equal(Caso.Item2, Editor.Item1.Text)
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub OsConversoresAbremSemMoedasEConvertemPelaTaxaDoDocumento()
        Dim Guardadas As DataTable = BD.F.BDSelect("SELECT CodMoeda_, DscMoeda_, VlrMoeda_ FROM Moedas").Tables(0)
        Dim MoedaAnterior As String = Principal.MoedaGlobal
        BD.F.BDActualizar("DELETE FROM Moedas")
        Try
            Using Conversor As New ConversorMoeda With {.Valor = "10"}, Arz As New ConversorMoedaArz With {.Valor = "10", .UNDArmazem = "USD"}
                Conversor.CodMoeda.CodMoeda = "USD"
                Arz.CodMoeda.CodMoeda = "USD"
                Conversor.Show()
                Arz.Show()
                Enter(Conversor)
                Enter(Arz)
                Assert.Equal({Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.OK}, {Conversor.DialogResult, Arz.DialogResult})
                Assert.Equal({"USD", "USD"}, {Conversor.CodMoeda.CodMoeda, Arz.CodMoeda.CodMoeda})
            End Using

            ' An order in dollars at the rate it stores, 1 EUR = 1,1 USD: 100 EUR are 110 USD.
            Principal.MoedaGlobal = "EUR"
            BD.Inserir("Moedas", ("CodMoeda_", DbType.String, "EUR"), ("DscMoeda_", DbType.String, "Euro"), ("VlrMoeda_", DbType.Double, 1))
            BD.Inserir("Moedas", ("CodMoeda_", DbType.String, "USD"), ("DscMoeda_", DbType.String, "Dólar"), ("VlrMoeda_", DbType.Double, 1.1))
            Using Arz As New ConversorMoedaArz With {.Valor = "110", .UNDArmazem = "USD"}
                Arz.CodMoeda.CodMoeda = "USD"
                Arz.CodMoeda.Valor = 1.1
                Arz.Show()
                Arz.CBMoeda.SelectedIndex = Arz.CBMoeda.Items.IndexOf("Euro")
                Arz.ValorInicial.Text = "100"
                Assert.Equal(110.0, CDbl(Arz.ValorFinal.Text), 2)
            End Using
        Finally
            Principal.MoedaGlobal = MoedaAnterior
            BD.F.BDActualizar("DELETE FROM Moedas")
            For Each Linha As DataRow In Guardadas.Rows
                BD.Inserir("Moedas", ("CodMoeda_", DbType.String, Linha(0)), ("DscMoeda_", DbType.String, Linha(1)), ("VlrMoeda_", DbType.Double, Linha(2)))
            Next
        End Try
    End Sub
End Class
