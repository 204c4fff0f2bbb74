' Nests five property-only data holders inside the partial form class; none contains logic, so
' callers set and read all of their values.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

#Region "Estrutura De Dados"

    ''' <summary>
    ''' All nine counters are Integer auto-properties, so each starts at zero on a new instance.
    ''' </summary>
    Public Class NroPedidos
        Public Property NovosPedidos As Integer
        Public Property NroPendentes As Integer
        Public Property NroAprovados As Integer
        Public Property NroRejeitados As Integer
        Public Property NroAtendimento As Integer
        Public Property NroAtendidos As Integer
        Public Property NroConcluidos As Integer
        Public Property NroRecParciais As Integer
        Public Property NroRecTotais As Integer
    End Class

    Public Class PedItems
        'Estrutura de Dados para o Pedido X Items
        Public Property CodIntPedido As Integer
        ''' <summary>
        ''' Item is a String and defaults to Nothing until it is assigned.
        ''' </summary>
        Public Property Item As String
    End Class

    ''' <summary>
    ''' An uninitialized instance holds zeros, False and Nothing, so callers cannot tell an unset
    ''' field from a real zero.
    ''' </summary>
    Public Class ItReqCompra
        Public Property UltReqCmp As Integer
        Public Property ItmEncArt As Integer
        Public Property CodArtigo As String
        Public Property QtdArtPed As Double
        Public Property CstArtigo As Double
        Public Property CstMedArt As Double
        Public Property ItmEncSrv As Integer
        Public Property DscAptReg As String
        Public Property TotVlrEnc As Double
        Public Property FlgArmaze As Boolean
        Public Property CodArmaze As String
        Public Property CodOrdClb As String
        Public Property CodObjeto As String
        Public Property CodSistem As String
        Public Property FlgTipEnt As String
        Public Property CodCenCst As String
        Public Property CodCliNte As String
        Public Property CodConta As String
        Public Property CodForNcd As String
        Public Property ObsItmPed As String
    End Class

    Public Class ReqEncCompra
        ''' <summary>
        ''' UltReqCmp has the same name and Integer type in ItReqCompra, so it can be copied between
        ''' the two directly.
        ''' </summary>
        Public Property UltReqCmp As Integer
        Public Property ItmCmpArt As Integer
        Public Property ItmCmpSrv As Integer
    End Class

    Public Class PedArtigos
        Public Property CodArtigo As String
        Public Property CstArtigo As Double
        ''' <summary>
        ''' Quantidade is Integer while ItReqCompra.QtdArtPed is Double. Converting a fractional
        ''' Double to it rounds to even, so 2.5 becomes 2.
        ''' </summary>
        Public Property Quantidade As Integer
    End Class


#End Region


End Class
