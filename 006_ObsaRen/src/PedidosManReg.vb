''' <summary>
''' Settings holder with defaults and no logic of its own. Boolean switches turn optional elements
''' on or off. Two integer sizes start at 620 wide by 1000 long. Several properties pick how a field
''' is shown through Campo, and GrupoPed picks a grouping through Grupo.
''' </summary>
Public Class PedidosManReg
    Public Property Alerta As Boolean = True
    Public Property Comprimento As Integer = 1000
    Public Property DataConclusao As Boolean = False
    ''' <summary>
    ''' Field-display properties default to Texto, the combined code-and-description form;
    ''' Campo.Nenhum is value 0.
    ''' </summary>
    Public Property Entidade As Campo = Campo.Texto
    Public Property EstadoJanela As Boolean = False
    Public Property EstadoPedido As Boolean = True
    Public Property Funcionario As Campo = Campo.Texto
    Public Property GrauUrgencia As Boolean = True
    ''' <summary>
    ''' Grouping defaults to no grouping, value 0.
    ''' </summary>
    Public Property GrupoPed As Grupo = Grupo.Nenhum
    Public Property Indisponibilidade As Boolean = False
    Public Property Interventor As Campo = Campo.Texto
    Public Property Funcao As Campo = Campo.Texto
    Public Property Largura As Integer = 620
    Public Property Legenda As Boolean = True
    Public Property Objecto As Campo = Campo.Texto
    ''' <summary>
    ''' Unlike the other switches this one has no initializer, so it starts False.
    ''' </summary>
    Public Property ObjectoCriticidade As Boolean
    Public Property OT As Campo = Campo.Texto
    Public Property OTData As Boolean = True
    Public Property OTResponsavel As Campo = Campo.Texto

    ''' <summary>
    ''' Each alias reuses the number of one of the first four members, so parsing "Ambos" yields 3,
    ''' the same value as Texto; converting 3 back to text may return any name sharing it.
    ''' </summary>
    Public Enum Campo
        Nenhum
        Codigo
        Descricao
        Texto
        ' Other names the request screens use for the same four choices (Texto shows code and
        ' description together).
        None = Nenhum
        Cod = Codigo
        Name = Descricao
        Descrição = Descricao
        Designacao = Descricao
        Descritivo = Descricao
        CodName = Texto
        CodigoDescricao = Texto
        Codigo_Descrição = Texto
        Codigo_Dsc_Codigo = Texto
        CodigoDesignacao = Texto
        Ambos = Texto
    End Enum

    ''' <summary>
    ''' Members run from Nenhum = 0 to ObjectoCriticidade = 12; the aliases reuse these numbers, so
    ''' Esp_Ent equals Entidade (5).
    ''' </summary>
    Public Enum Grupo
        Nenhum
        Pedido
        Funcionario
        DataPedido
        Objecto
        Entidade
        Funcao
        GrauUrgencia
        Estado
        OT
        OTResponsavel
        Interventor
        ObjectoCriticidade
        ' Other names the request screens use for the same groupings.
        None = Nenhum
        Data = DataPedido
        DatPedido = DataPedido
        Esp_Ent = Entidade
        EstadoPedido = Estado
    End Enum
End Class
