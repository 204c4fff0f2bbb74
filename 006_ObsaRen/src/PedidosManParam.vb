''' <summary>
''' Holds a flat set of settings whose defaults are set at construction: one approval mode from the
''' nested enum, two user-code slots each with aggregation and mandatory flags, four urgency and
''' four criticality text slots, three numeric thresholds and many on/off flags. No member checks or
''' links to another, so consistency between related settings depends on the code that assigns them.
''' </summary>
Public Class PedidosManParam

    ''' <summary>
    ''' Members start at 1, so an enum field left at its zero default matches none of them.
    ''' </summary>
    Enum PedidosManAprovar
        Automaticamente = 1
        QuemPede = 2
        QuemAtende = 3
    End Enum

    Public Property AprovacaoPedidos As PedidosManAprovar = PedidosManAprovar.QuemAtende
    Public Property CampoObrigatorio As Integer = 2
    Public Property CodUtilizador01 As String = ""
    Public Property CodUtilizador01AgregarValores As Boolean = False
    Public Property CodUtilizador01AgregarValoresSel As Boolean = False
    Public Property CodUtilizador01Obrigatorio As Boolean = False
    Public Property CodUtilizador02 As String = ""
    Public Property CodUtilizador02AgregarValores As Boolean = False
    Public Property CodUtilizador02AgregarValoresSel As Boolean = False
    Public Property CodUtilizador02Obrigatorio As Boolean = False
    Public Property ConclusaoPedidos As Boolean = True
    Public Property DataActual As Boolean = False
    Public Property DataPedAlterada As Boolean
    Public Property DiasConclusao As Integer = 30
    Public Property GrauSatisfacao As Boolean = False
    Public Property GrauUrgencia01 As String = ""
    Public Property GrauUrgencia02 As String = ""
    Public Property GrauUrgencia03 As String = ""
    Public Property GrauUrgencia04 As String = ""
    Public Property ObjCriticidade01 As String = ""
    Public Property ObjCriticidade02 As String = ""
    Public Property ObjCriticidade03 As String = ""
    Public Property ObjCriticidade04 As String = ""
    Public Property ObrigaConcluir As Boolean = False
    ''' <summary>
    ''' The defaults rise from 4 to 12 to 24, but nothing here keeps that order if they are
    ''' reassigned.
    ''' </summary>
    Public Property PedidosEmergentes As Double = 4
    Public Property PedidosUrgentes As Double = 12
    Public Property PedidosNormais As Double = 24
    Public Property PedidosSemOT As Boolean = False
    Public Property SolicitanteObrigatorio As Boolean = False
    Public Property TituloPedido As Boolean = False
    Public Property VerificarOT As Boolean = False
    Public Property VerInfoOT As Boolean = False

End Class
