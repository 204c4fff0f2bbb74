''' <summary>
''' Carries one row of display data as plain auto-properties with no behaviour of their own. The
''' three nullable members start as Nothing, so an unset DatPedidoConclu, OTData or
''' Indisponibilidade can be told apart from a real date or a zero value, unlike DatPedido, which
''' has no such empty state.
''' </summary>
Public Class PedidosManObjListView

    Public Property CodObjeto As String
    Public Property CodSistem As String
    Public Property FlgTipEnt As String
    Public Property CodCenCst As String
    Public Property CodCliNte As String
    ''' <summary>
    ''' System.Drawing.Color is a structure, so this holds Color.Empty until assigned.
    ''' </summary>
    Public Property Cor As System.Drawing.Color
    Public Property DatPedido As Date
    Public Property DatPedidoConclu As Date? = Nothing
    Public Property Entidade As String
    Public Property Estado As String
    Public Property EstadoPedido As String
    Public Property Funcao As String
    Public Property Funcionario As String
    Public Property GrauUrgencia As String
    Public Property Imagem As Integer
    Public Property Indisponibilidade As Double? = Nothing
    Public Property Interventor As String
    Public Property Novo As Boolean
    Public Property NroPedido As Integer
    Public Property Objecto As String
    Public Property ObjectoCriticidade As String
    Public Property OT As String
    Public Property OTData As Date? = Nothing
    Public Property OTResponsavel As String
    Public Property Titulo As String

End Class
