''' <summary>
''' Carries two Boolean switches held in explicitly backed properties. The constructor sets both
''' through their setters to False, which matches the Boolean default, so a fresh instance reports
''' neither switch on.
''' </summary>
Public Class RegAlteracoes

    Private _RegAlteracoes As Boolean
    Private _MotAlteracoes As Boolean

    Public Property RegAlteracoes() As Boolean
        Get
            Return _RegAlteracoes
        End Get
        Set(value As Boolean)
            _RegAlteracoes = value
        End Set
    End Property

    Public Property MotAlteracoes() As Boolean
        Get
            Return _MotAlteracoes
        End Get
        Set(value As Boolean)
            _MotAlteracoes = value
        End Set
    End Property

    Public Sub New()
        RegAlteracoes = False
        MotAlteracoes = False
    End Sub
End Class
