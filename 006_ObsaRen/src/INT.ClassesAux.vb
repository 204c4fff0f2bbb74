' Groups record classes inside Parametros, each pairing property defaults with a Clone method that
' resets a given instance back to those defaults. Funcionario and HorTrab both follow one pattern:
' every property has an initializer, and Clone builds a new instance and assigns each of its
' values onto the argument, member by member. Clone never reads the instance it is called on, so
' x.Clone(y) changes only y. Any property added to these classes has to be added to its Clone as
' well, or that property will keep its old value after a reset. LocalEntrega differs, since its
' members carry no initializers.
Partial Public Class Parametros
    ''' <summary>
    ''' Every property has an initializer, and Clone depends on these initial values, so changing a
    ''' default here also changes what Clone writes.
    ''' </summary>
    Public Class Funcionario
        Public Property AlterarPalavraPasse As Boolean = True
        Public Property CodCentroCusto As String = ""
        Public Property CodCliente As String = ""
        Public Property CodDocCusto As String = ""
        Public Property CodEspecialidade As String = ""
        Public Property CodFuncionario As String = ""
        Public Property CodRubrica As String = ""
        Public Property CustoHH As Double = 0.00
        ''' <summary>
        ''' Unlike the other dates, this starts at Date.MaxValue rather than at today's date.
        ''' </summary>
        Public Property DataAdmissao As Date = Date.MaxValue
        Public Property DashboardGrafico01 As Boolean = True
        Public Property DashboardGrafico02 As Boolean = True
        Public Property DashboardGrafico03 As Boolean = True
        Public Property DashboardGrafico04 As Boolean = True
        Public Property DashboardGrafico05 As Boolean = True
        Public Property DashboardGrafico06 As Boolean = True
        Public Property DashboardTabela01 As Boolean = True
        Public Property DashboardTabela02 As Boolean = True
        Public Property DashboardTabela03 As Boolean = True
        Public Property FlgRegistosHH As Boolean = False
        ''' <summary>
        ''' Now.Date is evaluated each time an instance is constructed and keeps only the date part,
        ''' so an instance built at 14:30 holds that day at 00:00.
        ''' </summary>
        Public Property HFA As Date = Now.Date
        Public Property HFT As Date = Now.Date
        Public Property HIA As Date = Now.Date
        Public Property HIT As Date = Now.Date
        Public Property ImagemFuncionario As String = ""
        Public Property Inactivo As Boolean = False
        Public Property IsencaoHorario As Boolean = False
        Public Property MWEB01 As Boolean = False
        Public Property NomFuncionario As String = ""
        Public Property NomPrimeiro As String = ""
        Public Property NomUltimo As String = ""
        Public Property NroCentrosCusto As Integer = 0
        Public Property NroClientes As Integer = 0
        Public Property NroEntidades As Integer = 0
        Public Property NroNormaMateriais As Integer = 0
        Public Property NroSistemas As Integer = 0
        ''' <summary>
        ''' Seven groups follow, one for each suffix from Seg through Dom; each group has a Boolean
        ''' that starts False plus an Ini and a Fim date that both start at the construction day.
        ''' </summary>
        Public Property ParagemSeg As Boolean = False
        Public Property ParagemSegIni As Date = Now.Date
        Public Property ParagemSegFim As Date = Now.Date
        Public Property ParagemTer As Boolean = False
        Public Property ParagemTerIni As Date = Now.Date
        Public Property ParagemTerFim As Date = Now.Date
        Public Property ParagemQua As Boolean = False
        Public Property ParagemQuaIni As Date = Now.Date
        Public Property ParagemQuaFim As Date = Now.Date
        Public Property ParagemQui As Boolean = False
        Public Property ParagemQuiIni As Date = Now.Date
        Public Property ParagemQuiFim As Date = Now.Date
        Public Property ParagemSex As Boolean = False
        Public Property ParagemSexIni As Date = Now.Date
        Public Property ParagemSexFim As Date = Now.Date
        Public Property ParagemSab As Boolean = False
        Public Property ParagemSabIni As Date = Now.Date
        Public Property ParagemSabFim As Date = Now.Date
        Public Property ParagemDom As Boolean = False
        Public Property ParagemDomIni As Date = Now.Date
        Public Property ParagemDomFim As Date = Now.Date
        ''' <summary>
        ''' PrecoHH, SaldoActual, SaldoPrevisto and TempoSuplementar, like CustoHH, start at zero.
        ''' </summary>
        Public Property PrecoHH As Double = 0.00
        Public Property SaldoActual As Double = 0.00
        Public Property SaldoPrevisto As Double = 0.00
        Public Property Sigla As String = ""
        Public Property TempoSuplementar As Double = 0.00
        Public Property Texto As String = ""
        ''' <summary>
        ''' This is the only String property of Funcionario whose default is not empty.
        ''' </summary>
        Public Property TipoEntidade As String = "I"
        ''' <summary>
        ''' Reg keeps its reference and only its members are overwritten, so every variable that
        ''' points to the same object sees the reset. If Reg is Nothing, the member assignments
        ''' inside With throw a NullReferenceException.
        ''' </summary>
        Public Sub Clone(ByRef Reg As Funcionario)
            ' A new default instance is built on each call, so the date defaults it copies hold
            ' the date of the call, not the date Reg was created.
            Dim Niente As Funcionario = New Funcionario
            With Reg
                .AlterarPalavraPasse = Niente.AlterarPalavraPasse
                .CodCentroCusto = Niente.CodCentroCusto
                .CodCliente = Niente.CodCliente
                .CodDocCusto = Niente.CodDocCusto
                .CodEspecialidade = Niente.CodEspecialidade
                .CodFuncionario = Niente.CodFuncionario
                .CodRubrica = Niente.CodRubrica
                .CustoHH = Niente.CustoHH
                .DataAdmissao = Niente.DataAdmissao
                .DashboardGrafico01 = Niente.DashboardGrafico01
                .DashboardGrafico02 = Niente.DashboardGrafico02
                .DashboardGrafico03 = Niente.DashboardGrafico03
                .DashboardGrafico04 = Niente.DashboardGrafico04
                .DashboardGrafico05 = Niente.DashboardGrafico05
                .DashboardGrafico06 = Niente.DashboardGrafico06
                .DashboardTabela01 = Niente.DashboardTabela01
                .DashboardTabela02 = Niente.DashboardTabela02
                .DashboardTabela03 = Niente.DashboardTabela03
                .FlgRegistosHH = Niente.FlgRegistosHH
                .HFA = Niente.HFA
                .HFT = Niente.HFT
                .HIA = Niente.HIA
                .HIT = Niente.HIT
                .ImagemFuncionario = Niente.ImagemFuncionario
                .Inactivo = Niente.Inactivo
                .IsencaoHorario = Niente.IsencaoHorario
                .MWEB01 = Niente.MWEB01
                .NomFuncionario = Niente.NomFuncionario
                .NomPrimeiro = Niente.NomPrimeiro
                .NomUltimo = Niente.NomUltimo
                .NroCentrosCusto = Niente.NroCentrosCusto
                .NroClientes = Niente.NroClientes
                .NroEntidades = Niente.NroEntidades
                .NroNormaMateriais = Niente.NroNormaMateriais
                .NroSistemas = Niente.NroSistemas
                .ParagemSeg = Niente.ParagemSeg
                .ParagemSegIni = Niente.ParagemSegIni
                .ParagemSegFim = Niente.ParagemSegFim
                .ParagemTer = Niente.ParagemTer
                .ParagemTerIni = Niente.ParagemTerIni
                .ParagemTerFim = Niente.ParagemTerFim
                .ParagemQua = Niente.ParagemQua
                .ParagemQuaIni = Niente.ParagemQuaIni
                .ParagemQuaFim = Niente.ParagemQuaFim
                .ParagemQui = Niente.ParagemQui
                .ParagemQuiIni = Niente.ParagemQuiIni
                .ParagemQuiFim = Niente.ParagemQuiFim
                .ParagemSex = Niente.ParagemSex
                .ParagemSexIni = Niente.ParagemSexIni
                .ParagemSexFim = Niente.ParagemSexFim
                .ParagemSab = Niente.ParagemSab
                .ParagemSabIni = Niente.ParagemSabIni
                .ParagemSabFim = Niente.ParagemSabFim
                .ParagemDom = Niente.ParagemDom
                .ParagemDomIni = Niente.ParagemDomIni
                .ParagemDomFim = Niente.ParagemDomFim
                .PrecoHH = Niente.PrecoHH
                .SaldoActual = Niente.SaldoActual
                .SaldoPrevisto = Niente.SaldoPrevisto
                .Sigla = Niente.Sigla
                .TempoSuplementar = Niente.TempoSuplementar
                .Texto = Niente.Texto
                .TipoEntidade = Niente.TipoEntidade
            End With
        End Sub
    End Class
    ''' <summary>
    ''' All three strings start empty, and these initializers are the values that Clone writes back.
    ''' </summary>
    Public Class HorTrab
        Public Property CodHorTrab As String = ""
        Public Property DscHorTrab As String = ""
        Public Property Texto As String = ""
        ''' <summary>
        ''' Follows the same pattern as Funcionario.Clone: Reg's three strings are set to empty from
        ''' a new instance, and the instance Clone is called on is left unchanged.
        ''' </summary>
        Public Sub Clone(ByRef Reg As HorTrab)
            Dim Niente As HorTrab = New HorTrab
            With Reg
                .CodHorTrab = Niente.CodHorTrab
                .DscHorTrab = Niente.DscHorTrab
                .Texto = Niente.Texto
            End With
        End Sub
    End Class
    Partial Public Class LocalEntrega
        ''' <summary>
        ''' These private fields have no initializers, so each one starts as Nothing rather than an
        ''' empty string.
        ''' </summary>
        Private _DscLocalEntrega As String
        Private _Morada As String
        Private _Texto As String
        ''' <summary>
        ''' This property has no initializer, so it starts as Nothing, unlike the String properties
        ''' of Funcionario and HorTrab, which start as "".
        ''' </summary>
        Public Property CodLocalEntrega As String
    End Class
End Class
