''' <summary>
''' The helpers that the forms call without a qualifier (Imports Mww5G.Funções): each one calls the
''' ObsaRen object of the running product (Principal.Produto), made as the forms make theirs.
''' </summary>
Public Module Funções

    ''' <summary>
    ''' Every public helper below goes through one of these factories, so each call builds a new
    ''' ObsaRen object and reads Principal.Produto at that moment. Nothing is cached in this module,
    ''' and a change to Principal.Produto takes effect from the next call.
    ''' </summary>
    Private Function Fnc() As ObsaRen.Functions
        Return New ObsaRen.Functions With {.Produto = Principal.Produto}
    End Function

    ''' <summary>
    ''' License calls get their own new object each time, like Fnc, so no licensing state is held in
    ''' this module between calls.
    ''' </summary>
    Private Function Lic() As ObsaRen.License
        Return New ObsaRen.License With {.Produto = Principal.Produto}
    End Function

    ''' <summary>
    ''' This factory backs the Parametros region and is built the same way as Fnc, with Produto
    ''' taken from Principal at call time.
    ''' </summary>
    Private Function Par() As ObsaRen.Parametros
        Return New ObsaRen.Parametros With {.Produto = Principal.Produto}
    End Function

    ''' <summary>
    ''' Unlike every other factory here, DscParametros is created without assigning Produto, so the
    ''' Dsc helpers reach an object with no product set by this module.
    ''' </summary>
    Private Function DscPar() As ObsaRen.DscParametros
        Return New ObsaRen.DscParametros
    End Function

    ''' <summary>
    ''' Enc, Mat, Prq, Trb, Ind and Prp follow the same pattern: one factory per ObsaRen class, each
    ''' new instance tied to the current Principal.Produto.
    ''' </summary>
    Private Function Enc() As ObsaRen.Encomendas
        Return New ObsaRen.Encomendas With {.Produto = Principal.Produto}
    End Function

    Private Function Mat() As ObsaRen.Materiais
        Return New ObsaRen.Materiais With {.Produto = Principal.Produto}
    End Function

    Private Function Prq() As ObsaRen.Parque
        Return New ObsaRen.Parque With {.Produto = Principal.Produto}
    End Function

    Private Function Trb() As ObsaRen.Trabalhos
        Return New ObsaRen.Trabalhos With {.Produto = Principal.Produto}
    End Function

    Private Function Ind() As ObsaRen.Indicadores
        Return New ObsaRen.Indicadores With {.Produto = Principal.Produto}
    End Function

    Private Function Prp() As ObsaRen.Properties
        Return New ObsaRen.Properties With {.Produto = Principal.Produto}
    End Function

#Region "Functions"
    ''' <summary>
    ''' The Functions region forwards its arguments unchanged to a new ObsaRen.Functions. Return
    ''' values and any exception come straight back to the caller, since nothing here catches or
    ''' transforms them.
    ''' </summary>
    Public Sub ActualizarBiblioFMP(CodBiblioteca As String, CodIntFMP As Integer)
        Fnc().ActualizarBiblioFMP(CodBiblioteca, CodIntFMP)
    End Sub

    Public Sub ActualizarBiblioFMPActiva(CodBiblioteca As String, CodIntFMP As Integer)
        Fnc().ActualizarBiblioFMPActiva(CodBiblioteca, CodIntFMP)
    End Sub

    ''' <summary>
    ''' There are three BDActualizar overloads: a raw command string, a table name with Param array
    ''' and condition, or the same plus the acting employee. The argument list picks which ObsaRen
    ''' overload runs, so passing Utilizador selects a different method there.
    ''' </summary>
    Public Function BDActualizar(Command As String) As Boolean
        Return Fnc().BDActualizar(Command)
    End Function

    Public Function BDActualizar(Tabela As String, Parametro As ObsaRen.Functions.Param(), Condicao As String) As Boolean
        Return Fnc().BDActualizar(Tabela, Parametro, Condicao)
    End Function

    Public Function BDActualizar(Tabela As String, Parametro() As ObsaRen.Functions.Param, Condicao As String, Utilizador As ObsaRen.Parametros.Funcionario) As Boolean
        Return Fnc().BDActualizar(Tabela, Parametro, Condicao, Utilizador)
    End Function

    ''' <summary>
    ''' BDDelete takes only a raw command string, with or without the acting employee; choosing the
    ''' overload decides which ObsaRen method receives it.
    ''' </summary>
    Public Function BDDelete(Command As String) As Boolean
        Return Fnc().BDDelete(Command)
    End Function

    Public Function BDDelete(Command As String, Utilizador As ObsaRen.Parametros.Funcionario) As Boolean
        Return Fnc().BDDelete(Command, Utilizador)
    End Function

    ''' <summary>
    ''' BDInserir mirrors BDActualizar: a raw command, or a table name and Param array, optionally
    ''' with the employee. It has no condition argument, since it writes new rows.
    ''' </summary>
    Public Function BDInserir(Command As String) As Boolean
        Return Fnc().BDInserir(Command)
    End Function

    Public Function BDInserir(Tabela As String, Parametro() As ObsaRen.Functions.Param) As Boolean
        Return Fnc().BDInserir(Tabela, Parametro)
    End Function

    Public Function BDInserir(Tabela As String, Parametro() As ObsaRen.Functions.Param, Utilizador As ObsaRen.Parametros.Funcionario) As Boolean
        Return Fnc().BDInserir(Tabela, Parametro, Utilizador)
    End Function

    ''' <summary>
    ''' The DataSet is returned as ObsaRen produced it. GestEnergia's calls on its own Functions
    ''' object wrap it in Using and check Tables.Count before reading rows.
    ''' </summary>
    Public Function BDSelect(Command As String) As DataSet
        Return Fnc().BDSelect(Command)
    End Function

    ''' <summary>
    ''' RegArt is ByRef, so whatever the ObsaRen method assigns or changes in the Artigo reaches the
    ''' caller's variable, while RegLote and Data go in by value.
    ''' </summary>
    Public Sub CalcularCustoArtigoLote(RegLote As ObsaRen.Functions.Lote, ByRef RegArt As ObsaRen.Functions.Artigo, Data As Date)
        Fnc().CalcularCustoArtigoLote(RegLote, RegArt, Data)
    End Sub

    ''' <summary>
    ''' The CalcularCódigo helpers return Integer, except CalcularCódigoObjecto and
    ''' CalcularCódigoOT, which take a type code and return String. Each call reaches a fresh
    ''' Functions object, so any rule that codes are unique or sequential is kept on the ObsaRen
    ''' side, not here.
    ''' </summary>
    Public Function CalcularCódigoEncomenda() As Integer
        Return Fnc().CalcularCódigoEncomenda()
    End Function

    Public Function CalcularCódigoFerramentaFicha() As Integer
        Return Fnc().CalcularCódigoFerramentaFicha()
    End Function

    Public Function CalcularCódigoFerramentaOT() As Integer
        Return Fnc().CalcularCódigoFerramentaOT()
    End Function

    Public Function CalcularCódigoIndisponibilidade() As Integer
        Return Fnc().CalcularCódigoIndisponibilidade()
    End Function

    Public Function CalcularCódigoLeitura() As Integer
        Return Fnc().CalcularCódigoLeitura()
    End Function

    ''' <summary>
    ''' Unlike most code helpers, this one takes the table name as an argument, so the same helper
    ''' serves any table the caller names.
    ''' </summary>
    Public Function CalcularCódigoLinksDocumentos(Tabela As String) As Integer
        Return Fnc().CalcularCódigoLinksDocumentos(Tabela)
    End Function

    Public Function CalcularCódigoMovimento() As Integer
        Return Fnc().CalcularCódigoMovimento()
    End Function

    Public Function CalcularCódigoObjecto(CodTipoObjecto As String) As String
        Return Fnc().CalcularCódigoObjecto(CodTipoObjecto)
    End Function

    Public Function CalcularCódigoOT(CodTipoOT As String) As String
        Return Fnc().CalcularCódigoOT(CodTipoOT)
    End Function

    Public Function CalcularCódigoPlanoTrabalhos() As Integer
        Return Fnc().CalcularCódigoPlanoTrabalhos()
    End Function

    ''' <summary>
    ''' The Previsão and Tarefas helpers that take a CodFicha or CodOT compute a code within that
    ''' record, whereas the parameterless ones take no scope at all.
    ''' </summary>
    Public Function CalcularCódigoPrevisãoFicha(CodFicha As Integer) As Integer
        Return Fnc().CalcularCódigoPrevisãoFicha(CodFicha)
    End Function

    Public Function CalcularCódigoPrevisãoOT() As Integer
        Return Fnc().CalcularCódigoPrevisãoOT()
    End Function

    Public Function CalcularCódigoPrevisãoPT() As Integer
        Return Fnc().CalcularCódigoPrevisãoPT()
    End Function

    Public Function CalcularCódigoProjecto() As Integer
        Return Fnc().CalcularCódigoProjecto()
    End Function

    Public Function CalcularCódigoProjectoTipo(CodTipoProjecto As String) As Integer
        Return Fnc().CalcularCódigoProjectoTipo(CodTipoProjecto)
    End Function

    Public Function CalcularCódigoRelCustos() As Integer
        Return Fnc().CalcularCódigoRelCustos()
    End Function

    Public Function CalcularCódigoRelHoras() As Integer
        Return Fnc().CalcularCódigoRelHoras()
    End Function

    Public Function CalcularCódigoRelPedidos() As Integer
        Return Fnc().CalcularCódigoRelPedidos()
    End Function

    Public Function CalcularCódigoTarefasFicha(CodFicha As Integer) As Integer
        Return Fnc().CalcularCódigoTarefasFicha(CodFicha)
    End Function

    Public Function CalcularCódigoTarefasOT(CodOT As String) As Integer
        Return Fnc().CalcularCódigoTarefasOT(CodOT)
    End Function

    Public Function CalcularCódigoTipoEncomenda(CodTipoEncomenda As String) As Integer
        Return Fnc().CalcularCódigoTipoEncomenda(CodTipoEncomenda)
    End Function

    ''' <summary>
    ''' CodOT and CodIntRegisto are forwarded as given, and the Double result comes back unchanged.
    ''' </summary>
    Public Function CalcularOTMobHH(CodOT As String, CodIntRegisto As Integer) As Double
        Return Fnc().CalcularOTMobHH(CodOT, CodIntRegisto)
    End Function

    ''' <summary>
    ''' CarregarArtigo and both CarregarObjecto overloads pass Reg ByRef, so the record ObsaRen
    ''' fills lands in the caller's variable. The Objecto overloads differ in taking either an
    ''' employee or an entity type and code.
    ''' </summary>
    Public Sub CarregarArtigo(ByRef Reg As ObsaRen.Functions.Artigo, Utilizador As ObsaRen.Parametros.Funcionario)
        Fnc().CarregarArtigo(Reg, Utilizador)
    End Sub

    Public Sub CarregarObjecto(ByRef Reg As ObsaRen.Functions.Objecto, Utilizador As ObsaRen.Parametros.Funcionario)
        Fnc().CarregarObjecto(Reg, Utilizador)
    End Sub

    Public Sub CarregarObjecto(ByRef Reg As ObsaRen.Functions.Objecto, TipEntidade As String, CodEntidade As String)
        Fnc().CarregarObjecto(Reg, TipEntidade, CodEntidade)
    End Sub

    ''' <summary>
    ''' CarregarUnidadeReferência takes Reg ByRef as well, so its loaded values replace the caller's
    ''' UndReferência.
    ''' </summary>
    Public Sub CarregarUnidadeReferência(ByRef Reg As ObsaRen.Functions.UndReferência)
        Fnc().CarregarUnidadeReferência(Reg)
    End Sub

    ''' <summary>
    ''' The lot is identified by warehouse, article and lot code together, the same triple
    ''' VerificarMovArtigoLote takes further down.
    ''' </summary>
    Public Sub ConsolidarArtigoLote(CodArmazem As String, CodArtigo As String, CodLote As String)
        Fnc().ConsolidarArtigoLote(CodArmazem, CodArtigo, CodLote)
    End Sub

    Public Function CountWords(Value As String) As Integer
        Return Fnc().CountWords(Value)
    End Function

    Public Sub CriarMovimentoLote(CodIntMovimento As Integer)
        Fnc().CriarMovimentoLote(CodIntMovimento)
    End Sub

    Public Sub CriarTempos(Tipo As String, CodEntidade As String)
        Fnc().CriarTempos(Tipo, CodEntidade)
    End Sub

    ''' <summary>
    ''' The text helpers from here to ValidarTextoPesquisa keep the ObsaRen signatures unchanged,
    ''' including the String (not Boolean) results of ValidarNumero and ValidarNumeroInteiro.
    ''' </summary>
    Public Function Desencriptar(Texto As String) As String
        Return Fnc().Desencriptar(Texto)
    End Function

    Public Function DiaCompleto(Data As String) As DateTime
        Return Fnc().DiaCompleto(Data)
    End Function

    Public Function FData(Texto As String) As String
        Return Fnc().FData(Texto)
    End Function

    Public Function FImpData(Texto As String) As String
        Return Fnc().FImpData(Texto)
    End Function

    Public Function FixString(Texto As String) As String
        Return Fnc().FixString(Texto)
    End Function

    Public Function FormatarNumero(Valor As Double) As String
        Return Fnc().FormatarNumero(Valor)
    End Function

    ''' <summary>
    ''' Tempo is ByRef, so the formatting applied by ObsaRen changes the caller's Tempos value
    ''' rather than a copy.
    ''' </summary>
    Public Sub FormatarTempos(ByRef Tempo As ObsaRen.Functions.Tempos)
        Fnc().FormatarTempos(Tempo)
    End Sub

    Public Function LoadImpString(Index As String) As String
        Return Fnc().LoadImpString(Index)
    End Function

    ''' <summary>
    ''' GestEnergia builds its own Functions object in the same way and calls LoadString on it
    ''' directly with keys such as "F0075". Any form that imports this module reaches the same
    ''' method through this wrapper instead.
    ''' </summary>
    Public Function LoadString(Index As String) As String
        Return Fnc().LoadString(Index)
    End Function

    ''' <summary>
    ''' The ListView is passed by reference type, so whatever ObsaRen does to it acts on the
    ''' caller's control itself.
    ''' </summary>
    Public Sub RedimListView(MyList As ListView)
        Fnc().RedimListView(MyList)
    End Sub

    Public Function TestarDominio(Dominio As String) As Boolean
        Return Fnc().TestarDominio(Dominio)
    End Function

    Public Function ValidarEMail(Mail As String) As Boolean
        Return Fnc().ValidarEMail(Mail)
    End Function

    Public Function ValidarNumero(Numero As String) As String
        Return Fnc().ValidarNumero(Numero)
    End Function

    Public Function ValidarNumeroInteiro(Numero As String) As String
        Return Fnc().ValidarNumeroInteiro(Numero)
    End Function

    Public Function ValidarTextoImpressão(Texto As String) As String
        Return Fnc().ValidarTextoImpressão(Texto)
    End Function

    Public Function ValidarTextoPesquisa(Texto As String) As String
        Return Fnc().ValidarTextoPesquisa(Texto)
    End Function

    ''' <summary>
    ''' Show defaults to True here and is always forwarded, so callers that omit it get the ObsaRen
    ''' behaviour for Show = True.
    ''' </summary>
    Public Function VerificarAcesso(Utilizador As ObsaRen.Parametros.Funcionario, Acesso As String, Optional Show As Boolean = True) As Boolean
        Return Fnc().VerificarAcesso(Utilizador, Acesso, Show)
    End Function

    Public Function VerificarAcessoModulos(Utilizador As ObsaRen.Parametros.Funcionario, Acesso As String, Optional Show As Boolean = True) As Boolean
        Return Fnc().VerificarAcessoModulos(Utilizador, Acesso, Show)
    End Function

    ''' <summary>
    ''' Acessos and PostoActivo are ByRef, so what ObsaRen assigns to them is what the caller sees
    ''' after the call.
    ''' </summary>
    Public Sub VerificarAcessos(Utilizador As ObsaRen.Parametros.Funcionario, ByRef Acessos As IEnumerable(Of ObsaRen.Functions.Acesso), ByRef PostoActivo As Boolean)
        Fnc().VerificarAcessos(Utilizador, Acessos, PostoActivo)
    End Sub

    Public Function VerificarDocumentoCustoArquivado(CodIntDocCusto As String) As Boolean
        Return Fnc().VerificarDocumentoCustoArquivado(CodIntDocCusto)
    End Function

    Public Function VerificarDocumentoCustoMoeda(CodIntDocCusto As String, CodIntCadap As Integer, CodMoeda As String) As Boolean
        Return Fnc().VerificarDocumentoCustoMoeda(CodIntDocCusto, CodIntCadap, CodMoeda)
    End Function

    Public Function VerificarMovArtigo(CodArmazem As String, CodArtigo As String) As Boolean
        Return Fnc().VerificarMovArtigo(CodArmazem, CodArtigo)
    End Function

    Public Function VerificarMovArtigoLote(CodArmazem As String, CodArtigo As String, CodLote As String) As Boolean
        Return Fnc().VerificarMovArtigoLote(CodArmazem, CodArtigo, CodLote)
    End Function

    ''' <summary>
    ''' Show is optional here, as in VerificarUtilizadorItemCusto, Movimento and OT.
    ''' VerificarUtilizadorEncomenda and VerificarUtilizadorOTProjecto take no Show, so they forward
    ''' only the arguments they receive.
    ''' </summary>
    Public Function VerificarUtilizadorDocumentoCusto(Utilizador As ObsaRen.Parametros.Funcionario, CodGastos As String, Optional Show As Boolean = True) As Boolean
        Return Fnc().VerificarUtilizadorDocumentoCusto(Utilizador, CodGastos, Show)
    End Function

    Public Function VerificarUtilizadorEncomenda(Utilizador As ObsaRen.Parametros.Funcionario, UltRqcEnc As Integer) As Boolean
        Return Fnc().VerificarUtilizadorEncomenda(Utilizador, UltRqcEnc)
    End Function

    Public Function VerificarUtilizadorItemCusto(Utilizador As ObsaRen.Parametros.Funcionario, UltAptReg As Integer, Optional Show As Boolean = True) As Boolean
        Return Fnc().VerificarUtilizadorItemCusto(Utilizador, UltAptReg, Show)
    End Function

    Public Function VerificarUtilizadorMovimento(Utilizador As ObsaRen.Parametros.Funcionario, CodIntMovimento As Integer, Optional Show As Boolean = True) As Boolean
        Return Fnc().VerificarUtilizadorMovimento(Utilizador, CodIntMovimento, Show)
    End Function

    Public Function VerificarUtilizadorOT(Utilizador As ObsaRen.Parametros.Funcionario, CodOT As String, Optional Show As Boolean = True) As Boolean
        Return Fnc().VerificarUtilizadorOT(Utilizador, CodOT, Show)
    End Function

    Public Function VerificarUtilizadorOTProjecto(Utilizador As ObsaRen.Parametros.Funcionario, CodOT As String, Entidade As ObsaRen.PEntidade) As Boolean
        Return Fnc().VerificarUtilizadorOTProjecto(Utilizador, CodOT, Entidade)
    End Function

#End Region

#Region "License"
    ''' <summary>
    ''' Get and Set each reach a separate new License object, so a value set here is read back only
    ''' if the License class stores it beyond its instance.
    ''' </summary>
    Public Property ChaveLicenciamento As String
        Get
            Return Lic().ChaveLicenciamento
        End Get
        Set(Value As String)
            Lic().ChaveLicenciamento = Value
        End Set
    End Property

    ''' <summary>
    ''' The VerificarCORC, ENCS and MATS checks share one shape: the employee plus an optional Show
    ''' defaulting to True, returning the Boolean from License.
    ''' </summary>
    Public Function VerificarCORC(Utilizador As ObsaRen.Parametros.Funcionario, Optional Show As Boolean = True) As Boolean
        Return Lic().VerificarCORC(Utilizador, Show)
    End Function

    Public Function VerificarENCS(Utilizador As ObsaRen.Parametros.Funcionario, Optional Show As Boolean = True) As Boolean
        Return Lic().VerificarENCS(Utilizador, Show)
    End Function

    ''' <summary>
    ''' VerificarLicenciamento takes the key as an argument rather than reading this module's
    ''' ChaveLicenciamento property, and returns the PrdLicenciamento that License produces for it.
    ''' </summary>
    Public Function VerificarLicenciamento(ChaveLic As String) As ObsaRen.License.PrdLicenciamento
        Return Lic().VerificarLicenciamento(ChaveLic)
    End Function

    Public Function VerificarMATS(Utilizador As ObsaRen.Parametros.Funcionario, Optional Show As Boolean = True) As Boolean
        Return Lic().VerificarMATS(Utilizador, Show)
    End Function

#End Region

#Region "Parametros"
    ''' <summary>
    ''' Both CarregarFuncionario overloads take Reg ByRef: one loads by the acting employee, the
    ''' other by entity type and code, mirroring CarregarObjecto.
    ''' </summary>
    Public Sub CarregarFuncionario(ByRef Reg As ObsaRen.Parametros.Funcionario, Utilizador As ObsaRen.Parametros.Funcionario)
        Par().CarregarFuncionario(Reg, Utilizador)
    End Sub

    Public Sub CarregarFuncionario(ByRef Reg As ObsaRen.Parametros.Funcionario, TipoEntidade As String, CodEntidade As String)
        Par().CarregarFuncionario(Reg, TipoEntidade, CodEntidade)
    End Sub

    Public Sub CarregarMoeda(ByRef Reg As ObsaRen.Parametros.Moeda)
        Par().CarregarMoeda(Reg)
    End Sub

    ''' <summary>
    ''' The AutoCompleteEntryCollection is returned as built by Parametros for the object type code
    ''' given.
    ''' </summary>
    Public Function CarregarOrgaos(CodTipoObjecto As String) As WindowsControl.AutoCompleteEntryCollection
        Return Par().CarregarOrgaos(CodTipoObjecto)
    End Function

#End Region

#Region "DscParametros"
    ''' <summary>
    ''' Each Dsc name has two overloads: one takes a DataRow, a language index and a separator flag,
    ''' the other only the language index. Both reach a DscParametros object that has no Produto
    ''' set.
    ''' </summary>
    Public Function DscBiblioteca(DRow As DataRow, Idioma As Integer, Separador As Boolean) As String
        Return DscPar().DscBiblioteca(DRow, Idioma, Separador)
    End Function

    Public Function DscBiblioteca(Idioma As Integer) As String
        Return DscPar().DscBiblioteca(Idioma)
    End Function

    Public Function DscCentroCusto(DRow As DataRow, Idioma As Integer, Separador As Boolean) As String
        Return DscPar().DscCentroCusto(DRow, Idioma, Separador)
    End Function

    Public Function DscCentroCusto(Idioma As Integer) As String
        Return DscPar().DscCentroCusto(Idioma)
    End Function

    Public Function DscMestreArtigos(DRow As DataRow, Idioma As Integer, Separador As Boolean) As String
        Return DscPar().DscMestreArtigos(DRow, Idioma, Separador)
    End Function

    Public Function DscMestreArtigos(Idioma As Integer) As String
        Return DscPar().DscMestreArtigos(Idioma)
    End Function

    Public Function DscTipObjecto(DRow As DataRow, Idioma As Integer, Separador As Boolean) As String
        Return DscPar().DscTipObjecto(DRow, Idioma, Separador)
    End Function

    Public Function DscTipObjecto(Idioma As Integer) As String
        Return DscPar().DscTipObjecto(Idioma)
    End Function

    Public Function DscTipPreparacao(DRow As DataRow, Idioma As Integer, Separador As Boolean) As String
        Return DscPar().DscTipPreparacao(DRow, Idioma, Separador)
    End Function

    Public Function DscTipPreparacao(Idioma As Integer) As String
        Return DscPar().DscTipPreparacao(Idioma)
    End Function

#End Region

#Region "Encomendas"
    ''' <summary>
    ''' Receiving an order takes the order's internal number and the employee code, while receiving
    ''' a purchase request takes only the request number and returns a String.
    ''' </summary>
    Public Sub ActualizarRecepcaoEncomenda(CodIntEncomenda As Integer, CodFuncionario As String)
        Enc().ActualizarRecepcaoEncomenda(CodIntEncomenda, CodFuncionario)
    End Sub

    Public Function ActualizarRecepcaoPedidoCompra(CodIntPedido As Integer) As String
        Return Enc().ActualizarRecepcaoPedidoCompra(CodIntPedido)
    End Function

#End Region

#Region "Materiais"
    ''' <summary>
    ''' ActualizarEstadoPedido is forwarded as given, letting the caller choose whether the
    ''' request's state is updated along with its reception.
    ''' </summary>
    Public Sub ActualizarRecepcaoPedidoMat(CodIntPedido As Integer, ActualizarEstadoPedido As Boolean)
        Mat().ActualizarRecepcaoPedidoMat(CodIntPedido, ActualizarEstadoPedido)
    End Sub

#End Region

#Region "Parque"
    ''' <summary>
    ''' CodPedManutencao is optional and forwarded as received, so callers that have no maintenance
    ''' request can omit it.
    ''' </summary>
    Public Sub CriarRegFunc(Reg As ObsaRen.Parque.RegFunc, Optional CodPedManutencao As String = "")
        Prq().CriarRegFunc(Reg, CodPedManutencao)
    End Sub

    ''' <summary>
    ''' The search starts from the TreeNode the caller passes, and the TreeNode found by Parque is
    ''' returned unchanged.
    ''' </summary>
    Public Function LocalizarPaiObjeto(TVObjectos As TreeNode, CodObjPai As String) As TreeNode
        Return Prq().LocalizarPaiObjeto(TVObjectos, CodObjPai)
    End Function

    Public Sub VerificarPaiObjecto(CodObjecto As String)
        Prq().VerificarPaiObjecto(CodObjecto)
    End Sub

    Public Function VerificarRegFuncionamento(RegObjecto As ObsaRen.Functions.Objecto, Data As Date, Registo As Double, Condicao As String) As String
        Return Prq().VerificarRegFuncionamento(RegObjecto, Data, Registo, Condicao)
    End Function

#End Region

#Region "Trabalhos"
    ''' <summary>
    ''' The Trabalhos helpers take project numbers as Integer and work-order codes as String,
    ''' matching the ObsaRen.Trabalhos signatures.
    ''' </summary>
    Public Sub ActualizarEstadoProjecto(CodIntProjecto As Integer)
        Trb().ActualizarEstadoProjecto(CodIntProjecto)
    End Sub

    Public Sub ActualizarOTSProjecto(CodIntProjecto As Integer)
        Trb().ActualizarOTSProjecto(CodIntProjecto)
    End Sub

    Public Sub ActualizarPedidosMan(Pedidos As List(Of String), Utilizador As ObsaRen.Parametros.Funcionario)
        Trb().ActualizarPedidosMan(Pedidos, Utilizador)
    End Sub

    Public Sub GravarOT(CodigoOT As String, CodIntFMP As Integer)
        Trb().GravarOT(CodigoOT, CodIntFMP)
    End Sub

    Public Function LerOTDataFim(CodOT As String) As Date
        Return Trb().LerOTDataFim(CodOT)
    End Function

    Public Function LerOTDataInicio(CodOT As String) As Date
        Return Trb().LerOTDataInicio(CodOT)
    End Function

    Public Function VerificarCalibraPTS(CodOT As String, CodPedido As String) As Boolean
        Return Trb().VerificarCalibraPTS(CodOT, CodPedido)
    End Function

    Public Function VerificarOTProjecto(CodOT As String) As Boolean
        Return Trb().VerificarOTProjecto(CodOT)
    End Function

#End Region

#Region "Indicadores"
    Public Function CalcularFormula(Expressão As String) As Double
        Return Ind().CalcularFormula(Expressão)
    End Function

    ''' <summary>
    ''' The CarregarValores helpers take a RegIndicador and return one, so the caller must use the
    ''' returned record rather than expect the argument to change.
    ''' </summary>
    Public Function CarregarValoresArtigos(InputInd As ObsaRen.RegIndicador) As ObsaRen.RegIndicador
        Return Ind().CarregarValoresArtigos(InputInd)
    End Function

    Public Function CarregarValoresParamAuto(InputInd As ObsaRen.RegIndicador) As ObsaRen.RegIndicador
        Return Ind().CarregarValoresParamAuto(InputInd)
    End Function

    Public Function CarregarValoresRubricas(InputInd As ObsaRen.RegIndicador) As ObsaRen.RegIndicador
        Return Ind().CarregarValoresRubricas(InputInd)
    End Function

    ''' <summary>
    ''' These two ConverterParamAutoIndicador overloads differ only in argument order. Passing
    ''' (Idioma, Parametro) or (Parametro, Idioma) picks a different ObsaRen method, so swapping the
    ''' arguments changes which conversion runs.
    ''' </summary>
    Public Function ConverterParamAutoIndicador(Idioma As Integer, Parametro As String) As String
        Return Ind().ConverterParamAutoIndicador(Idioma, Parametro)
    End Function

    Public Function ConverterParamAutoIndicador(Parametro As String, Idioma As Integer) As String
        Return Ind().ConverterParamAutoIndicador(Parametro, Idioma)
    End Function

#End Region

#Region "Properties"
    ''' <summary>
    ''' Every property in this region reads from a new Properties object. The read-write ones
    ''' (HorárioTrabalho, MotorBD, OTModoAgrupar, PontosAutoCodArtigo, SCPrincipal) also set on a
    ''' new object, so a setting persists only if Properties keeps it outside its instance.
    ''' </summary>
    Public ReadOnly Property Conexão As String
        Get
            Return Prp().Conexão
        End Get
    End Property

    Public ReadOnly Property DateFormat As String
        Get
            Return Prp().DateFormat
        End Get
    End Property

    Public Property HorárioTrabalho As ObsaRen.Functions.PeriodoTrabalho
        Get
            Return Prp().HorárioTrabalho
        End Get
        Set(Value As ObsaRen.Functions.PeriodoTrabalho)
            Prp().HorárioTrabalho = Value
        End Set
    End Property

    Public Property MotorBD As String
        Get
            Return Prp().MotorBD
        End Get
        Set(Value As String)
            Prp().MotorBD = Value
        End Set
    End Property

    Public ReadOnly Property NomeEmpresa As String
        Get
            Return Prp().NomeEmpresa
        End Get
    End Property

    Public Property OTModoAgrupar As Integer
        Get
            Return Prp().OTModoAgrupar
        End Get
        Set(Value As Integer)
            Prp().OTModoAgrupar = Value
        End Set
    End Property

    Public Property PontosAutoCodArtigo As Boolean
        Get
            Return Prp().PontosAutoCodArtigo
        End Get
        Set(Value As Boolean)
            Prp().PontosAutoCodArtigo = Value
        End Set
    End Property

    Public ReadOnly Property RegKeyPrincipal As String
        Get
            Return Prp().RegKeyPrincipal
        End Get
    End Property

    Public ReadOnly Property RegOutroItemAuto As Boolean
        Get
            Return Prp().RegOutroItemAuto
        End Get
    End Property

    Public ReadOnly Property RegOutroItemNumSeq As Integer
        Get
            Return Prp().RegOutroItemNumSeq
        End Get
    End Property

    Public ReadOnly Property RegOutroItemSeq As Boolean
        Get
            Return Prp().RegOutroItemSeq
        End Get
    End Property

    Public ReadOnly Property RubArtigos As String
        Get
            Return Prp().RubArtigos
        End Get
    End Property

    Public ReadOnly Property RubEntradas As String
        Get
            Return Prp().RubEntradas
        End Get
    End Property

    Public Property SCPrincipal As Integer
        Get
            Return Prp().SCPrincipal
        End Get
        Set(Value As Integer)
            Prp().SCPrincipal = Value
        End Set
    End Property

    Public ReadOnly Property UnidadeMonetária As String
        Get
            Return Prp().UnidadeMonetária
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Whether FormClosing comes from the user closing the window (title-bar button, Alt+F4), which
    ''' .NET reports as CloseReason.UserClosing. Mono reports UserClosing also when the code closes a
    ''' dialog by setting DialogResult (after OK has saved): only then is DialogResult already set.
    ''' </summary>
    Public Function FechadoPeloUtilizador(Formulario As Form, e As FormClosingEventArgs) As Boolean
        ' FechadoPeloUtilizador checks whether CloseReason is UserClosing.
        ' Type.GetType("Mono.Runtime") returns Nothing outside Mono, so on .NET only CloseReason
        ' decides. On Mono, DialogResult must also still be None. For example, after OK sets
        ' DialogResult.OK and Mono reports UserClosing, the result is UserClosing AndAlso (False
        ' OrElse False) = False.
        Return e.CloseReason = CloseReason.UserClosing AndAlso (Type.GetType("Mono.Runtime") Is Nothing OrElse Formulario.DialogResult = System.Windows.Forms.DialogResult.None)
    End Function
End Module
