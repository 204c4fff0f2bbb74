Partial Public Class Trabalhos

    ''' <summary>
    ''' A planned task to add to an order (GravarOTProxima). CriarPrep also copies it into the plan
    ''' library.
    ''' </summary>
    Public Class NotasTarefa
        Public Property CodTarefa As String = ""
        Public Property DscTarefa As String = ""
        Public Property TDMTarefa As Double = 0
        Public Property TxtTarefa As String = ""
        Public Property CriarPrep As Boolean = False
    End Class

    ''' <summary>
    ''' A forecast (labour, article or service) of a planned task. TipoPrevisao is the record type
    ''' written to CodTipReg ("M" for an article).
    ''' </summary>
    Public Class NotasPrevisao
        Public Property UltAptPrv As Integer = -1
        Public Property UltAptTrf As Integer = -1
        Public Property TipoPrevisao As String = ""
        Public Property CodEspecialidade As String = ""
        Public Property MobHH As Double = 0
        Public Property CstEspecialidade As Double = 0
        Public Property CodArtigo As String = ""
        Public Property QtdArtigo As Double = 0
        Public Property CstArtigo As Double = 0
        Public Property CodServico As String = ""
        Public Property DscServico As String = ""
        Public Property CodFornecedor As String = ""
        Public Property CstPrevisto As Double = 0
        Public Property CodRubrica As String = ""
    End Class

End Class
