' Declares record structures nested in Functions that hold only public fields and no methods, so
' all behaviour lives in the code that fills and reads them. Because they are structures,
' assigning one or passing it ByVal copies its fields, and changes made to the copy do not reach
' the original. Unset fields take the language defaults: Nothing for strings, False for Booleans,
' 0 for numbers and Date.MinValue for dates. The CrystalDecisions.Shared import supplies the
' SortDirection type used by OrdemImp.
Imports CrystalDecisions.Shared

Partial Public Class Functions

    Public Structure OT1
        Dim Bloqueada As Boolean
        Dim CodCenCusto As String
        Dim CodCliente As String
        Dim CodObjecto As String
        Dim CodOT As String
        Dim CodSistema As String
        Dim DscOT As String
        Dim EstadoOT As String
        ''' <summary>
        ''' The only numeric field in OT1; the rest are text codes plus the Bloqueada flag.
        ''' </summary>
        Dim TDMPrevisto As Double
        Dim Texto As String
        Dim TipoEntidade As String
    End Structure


    ''' <summary>
    ''' Five Reg Doubles sit beside the dates and flags, and nothing in the structure keeps them
    ''' consistent with each other. If one is meant to be built from others, the code that fills the
    ''' structure must keep that relation itself.
    ''' </summary>
    Public Structure Objecto
        Dim CalcRegistos As Boolean
        Dim CodCenCusto As String
        Dim CodCliente As String
        Dim CodCombustivel As String
        Dim CodEspecialidade As String
        Dim CodFamilia As String
        Dim CodLocal As String
        Dim CodObjecto As String
        Dim CodObjectoContador As String
        Dim CodObjectoEstruturado As String
        Dim CodObjectoLongo As String
        Dim CodObjectoPai As String
        Dim CodOperador As String
        Dim CodSistema As String
        Dim CodTipoObjecto As String
        Dim Contrato As Boolean
        ''' <summary>
        ''' An unassigned date here is Date.MinValue, and in VB that value also compares equal to
        ''' Nothing, so a date truly set to that value can't be told apart from no date.
        ''' </summary>
        Dim DataContratoFim As Date
        Dim DataContratoInicio As Date
        Dim DataGarantia As Date
        Dim DataInactivo As Date
        Dim DatObjecto As Date
        Dim DatRegInicial As Date
        Dim DscObjecto As String
        Dim EMM As Boolean
        Dim FMD As Double
        ''' <summary>
        ''' Garantia, Contrato and Activo are plain Booleans that nothing ties to the matching date
        ''' or register fields, so each must be set on its own.
        ''' </summary>
        Dim Garantia As Boolean
        Dim Activo As Boolean
        Dim RegContador As Double
        Dim RegGarantia As Double
        Dim RegInicial As Double
        Dim RegParcial As Double
        Dim RegTotal As Double
        Dim Texto As String
        Dim TipoEntidade As String
        Dim UndFuncionamento As String
    End Structure

    Public Structure Empresa
        Dim NomComercial As String
        Dim NroContribuinte As String
        Dim Morada As String
        Dim CodPostal As String
        Dim Localidade As String
        Dim Cidade As String
        Dim Pais As String
        Dim Telefone As String
        Dim Fax As String
        Dim EMail As String
        Dim PaginaWeb As String
        Dim Observacoes As String
    End Structure

    ''' <summary>
    ''' Holds one Double per calendar month for a given Ano, plus a stored Total. Total is not
    ''' computed: with twelve months of 10 the month sum is 120, yet Total stays 0 until the filling
    ''' code assigns it.
    ''' </summary>
    Public Structure UndReferência
        Dim CodUnidade As String
        Dim DscUnidade As String
        Dim Texto As String
        Dim Unidade As String
        Dim TipoEntidade As String
        Dim Entidade As String
        Dim Ano As Integer
        Dim Janeiro As Double
        Dim Fevereiro As Double
        Dim Março As Double
        Dim Abril As Double
        Dim Maio As Double
        Dim Junho As Double
        Dim Julho As Double
        Dim Agosto As Double
        Dim Setembro As Double
        Dim Outubro As Double
        Dim Novembro As Double
        Dim Dezembro As Double
        ''' <summary>
        ''' FCTotal is an Integer while the month values are Double, so storing a fractional figure
        ''' here needs a conversion that rounds it.
        ''' </summary>
        Dim FCTotal As Integer
        Dim Total As Double
    End Structure

    Public Structure Contacto
        Dim CodContacto As Integer
        Dim PreDefinido As Boolean
        Dim NomeContacto As String
    End Structure

    Public Structure ConsumoMensal
        Dim CodRegisto As Integer
        Dim Data As Date
        Dim Registo As Double
        Dim RegEstimado As Double
    End Structure

    Public Structure AnlEnergética
        Dim Ano As Integer
        Dim CodAnálise As Integer
        Dim CodObjecto As String
        Dim Custo As Double
        Dim Kgep As Double
    End Structure

    ''' <summary>
    ''' The four time points are full Date values, so they carry a date part as well as a time, and
    ''' comparing two of them compares the day first.
    ''' </summary>
    Public Structure PeriodoTrabalho
        Dim CodDiaTrabPriHora As String
        Dim CodDiaTrabRestHora As String
        Dim CodDiaSabado As String
        Dim CodDiaDomingo As String
        Dim CodHorTrab As String
        Dim FimAlmoço As Date
        Dim FimTrabalho As Date
        Dim InicioAlmoço As Date
        Dim InicioTrabalho As Date
        Dim TempoComIHT As Double
        Dim TempoSemIHT As Double
        Dim Tolerancia As Double
        ''' <summary>
        ''' Each Val field matches a Cod field for the same day kind, but the pairing is by name
        ''' only.
        ''' </summary>
        Dim ValDiaTrabPriHora As Double
        Dim ValDiaTrabRestHora As Double
        Dim ValDiaSabado As Double
        Dim ValDiaDomingo As Double
    End Structure

    ''' <summary>
    ''' Campo and Tabela are plain strings, and Ordem takes the Crystal Reports SortDirection
    ''' enumeration.
    ''' </summary>
    Public Structure OrdemImp
        Dim Campo As String
        Dim Tabela As String
        Dim Ordem As SortDirection
    End Structure

    Public Structure Param
        Dim Campo As String
        Dim Tipo As DbType
        ''' <summary>
        ''' Valor is Object, so it takes any value, with value types boxed, and nothing here checks
        ''' that it matches the System.Data DbType held in Tipo.
        ''' </summary>
        Dim Valor As Object
    End Structure

    Public Structure Fornecedor
        Dim Cidade As String
        Dim CodCondPagamento As String
        Dim CodFornecedor As String
        Dim CodPostal As String
        Dim CodRegisto As Integer
        Dim DscFornecedor As String
        Dim Localidade As String
        Dim Morada As String
        Dim Pais As String
        Dim Texto As String
    End Structure

    Public Structure PedidosMat
        Dim PedArmazem As Boolean
        Dim PedAprovar As Boolean
        Dim PedConcluir As Boolean
        ''' <summary>
        ''' An Integer count of days that reads as 0 until assigned.
        ''' </summary>
        Dim PedDiasConcluir As Integer
    End Structure

    Public Structure Cliente
        Dim Cidade As String
        Dim CodCliente As String
        Dim CodRegisto As Integer
        Dim CodCenCst As String
        Dim CodMoeda As String
        Dim CodPostal As String
        Dim DscCliente As String
        Dim Localidade As String
        Dim Morada As String
        Dim Pais As String
        Dim Texto As String
        Dim VlrMoeda As Double
    End Structure

    Public Structure Especialidade
        Dim CodDepartamento As String
        Dim CodEspecialidade As String
        Dim CustoHH As Double
        Dim DscEspecialidade As String
        Dim PrecoHH As Double
        Dim Texto As String
    End Structure

    Public Structure Evento
        Dim CodEvento As String
        Dim DscEvento As String
        Dim Credito As Boolean
        Dim Texto As String
    End Structure

    Public Structure FMP
        Dim Activo As Boolean
        ''' <summary>
        ''' Calendário and UndCalendário are accented here, while Projecto uses Calendario and
        ''' UndCalendario without accents, so code that copies between the two must map the names by
        ''' hand.
        ''' </summary>
        Dim Calendário As Integer
        Dim CodBiblioteca As String
        Dim CodFMP As String
        Dim CodIntFMP As Integer
        Dim CodObjecto As String
        Dim CodTipoTrabalho As String
        Dim DscFMP As String
        Dim NroPrep As Integer
        Dim PróximaFMP As String
        Dim Registos As Integer
        Dim RegBloqueado As Boolean
        Dim Tarefas As String
        Dim TarefasPrep As String
        Dim Texto As String
        Dim TDM As Double
        Dim UndCalendário As Integer
    End Structure

    Public Structure Projecto
        Dim CodIntProjecto As Integer
        Dim CodProjecto As String
        Dim DscProjecto As String
        Dim Calendario As Integer
        Dim CodTipoTrabalho As String
        Dim DataFixa As Boolean
        Dim DataUltimo As Date
        Dim DataProgramada As Date
        Dim DataProgramadaFim As Date
        Dim DataEmitido As Date
        Dim DataInicio As Date
        Dim DataFim As Date
        Dim DataEncerramento As Date
        Dim DataNaoRealizado As Date
        Dim Estado As String
        Dim Tarefas As String
        Dim TDM As Double
        Dim UndCalendario As Integer
        Dim Texto As String
        ''' <summary>
        ''' Typed by Parametros.TipoProj, so its allowed values come from that type, not from this
        ''' structure.
        ''' </summary>
        Dim TipoProjecto As Parametros.TipoProj
    End Structure
    Public Structure Artigo
        Dim AplObjectos As Boolean
        Dim CodArtigo As String
        Dim CodFabricante As String
        Dim CstArtigo As Double
        Dim CstEncomenda As Double
        Dim CstPosse As Double
        Dim CstUltimaCompra As Double
        Dim DataUltimaCompra As Date
        Dim DscArtigo As String
        Dim Existencia As Double
        Dim Inactivo As Boolean
        Dim Localização As String
        Dim Lotes As Boolean
        ''' <summary>
        ''' Maximo, Minimo and Seguranca are independent Doubles, and nothing here requires Minimo
        ''' to be at most Maximo.
        ''' </summary>
        Dim Maximo As Double
        Dim Minimo As Double
        Dim PrazoReaprovisionamento As Double
        Dim Seguranca As Double
        Dim Texto As String
        Dim UndArtigo As String
    End Structure

    Public Structure Lote
        Dim CodLote As String
        Dim CodArtigo As String
        Dim CodArmazem As String
        Dim CustoArtigo As Double
        Dim DataCriacao As Date
        Dim DataValidacao As Date
        ''' <summary>
        ''' A Double balance that is stored as given, with no link to Existencia in Artigo.
        ''' </summary>
        Dim SaldoArtigo As Double
    End Structure

End Class
