''' <summary>
''' Data row with no logic. It holds code strings for related records, a display color, an image
''' index, status texts and a selection flag. For dates it keeps a required scheduled date plus
''' start and end dates that may be absent, and an optional numeric value left empty when unset.
''' </summary>
Public Class PrincipalOTObjListView
    Public Property Codigo As String
    Public Property CodCentroCusto As String
    Public Property CodCliente As String
    Public Property CodEspecialidade As String
    Public Property CodFornecedor As String
    Public Property CodLocalizacao As String
    Public Property CodObjeto As String
    Public Property CodResponsavel As String
    Public Property CodSistema As String
    Public Property CodTipMan As String
    Public Property CodTipTrb As String
    Public Property CodTipoTrabalho As String
    Public Property CodTrabPendente As String
    Public Property Cor As System.Drawing.Color
    Public Property Descricao As String
    Public Property Entidade As String
    Public Property Estado As String
    Public Property EstadoOT As String
    Public Property Imagem As Integer
    Public Property Interventor As String

    Public Property DataProgramado As Date
    Public Property DataInicio As Nullable(Of Date)
    Public Property DataFim As Nullable(Of Date)
    Public Property RegProgramado As Nullable(Of Double)
    Public Property Selecionado As Boolean
End Class
