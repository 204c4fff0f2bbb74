' Runs a fixed sequence of structure checks against a database that is reached either through
' OleDb (engine "JET") or SqlClient (engine "SQL"). ActualizarEstruturaBD first validates its
' arguments and reads the list of existing tables into the shared Tabelas member. It then builds
' the shared Conn, Command and DT objects from the provider factory that matches the engine, and
' opens Conn. With that state in place it calls one VerificarTabela method per table and finally
' VerificarVersao, passing the engine name to each and stopping at the first Resultado whose OK is
' False. Every member it assigns belongs to the partial DB class, so each call overwrites the
' state left by the previous one.
Imports System.Data.OleDb

Partial Public Class DB

#Region "ACTUALIZAR ESTRUTURA BD"

    ''' <summary>
    ''' Returns a Resultado with OK False for rejected arguments or from the first check that fails;
    ''' otherwise it returns the Resultado of VerificarVersao. Conexao serves as the connection
    ''' string for both the table-list read and the shared Conn, so its form must suit the provider
    ''' chosen by TipoBD.
    ''' </summary>
    Public Function ActualizarEstruturaBD(ByVal TipoBD As String, ByVal Conexao As String) As Resultado

        ' Anything other than the two engine names is refused before any connection is touched,
        ' and an empty TipoBD fails here as well. The returned Resultado has only OK set, so the
        ' caller gets no message explaining which argument was wrong.
        If TipoBD <> "JET" And TipoBD <> "SQL" Then Return New Resultado With {.OK = False}
        ' A null, empty or whitespace-only connection string is caught here instead of surfacing
        ' later as a provider exception at Open.
        If String.IsNullOrWhiteSpace(Conexao) Then Return New Resultado With {.OK = False}
        ' Produto is not read anywhere else in this method, but it must already be set on this DB
        ' instance. When it is null or empty, the update is refused before any connection opens.
        If String.IsNullOrEmpty(Produto) Then Return New Resultado With {.OK = False}

        'Conexao
        If TipoBD = "JET" Then
            ' A fresh OleDbConnection replaces any earlier DBConexao. It serves only to read the
            ' table list and is closed again before the shared Conn is built.
            DBConexao = New OleDbConnection
            ' For JET the same string is also given later to the factory-made OleDb connection, so
            ' it must be a complete OleDb string that includes its Provider keyword.
            DBConexao.ConnectionString = Conexao
        ElseIf TipoBD = "SQL" Then
            ' SQL Server's table list is read from the SqlClient connection once it is open
            ' (GetSchema), so no OleDb connection is made for it. Conexao is passed unchanged to
            ' SqlClient, which rejects a Provider keyword, so it must be in SqlClient form.
        End If

        ' The restriction array below fills only the fourth slot, the table type; catalog, schema
        ' and name stay unrestricted. Tabelas therefore receives one row per object of type
        ' "TABLE", and rows of other types, such as views, are left out.
        If TipoBD = "JET" Then
            ' An open connection is needed for GetOleDbSchemaTable, which exists only on the OleDb
            ' connection.
            DBConexao.Open()

            'Tabelas
            Tabelas = DBConexao.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

            ' Closing does not empty Tabelas, because the schema arrives as a DataTable that keeps
            ' its rows after the connection closes.
            DBConexao.Close()
        End If

        'Dataprovider
        DataProvider = System.Data.Common.DbProviderFactories.GetFactory("System.Data." & If(TipoBD = "JET", "OleDb", "SqlClient"))
        'Conexao
        Conn = DataProvider.CreateConnection()
        ' Conn comes from the factory picked by engine. "JET" builds the invariant name
        ' "System.Data.OleDb" and "SQL" builds "System.Data.SqlClient", and GetFactory throws if
        ' that provider is not registered. Conn is a separate connection from DBConexao; it is
        ' opened below and stays open for all the checks.
        Conn.ConnectionString = Conexao
        'Comando
        Command = Conn.CreateCommand
        ' Text means whatever is later placed in CommandText is sent as a SQL statement, not as a
        ' stored procedure or table name.
        Command.CommandType = CommandType.Text
        ' Command is bound to Conn before Conn opens, so any CommandText assigned afterwards runs
        ' over this connection without further setup.
        Command.Connection = Conn
        'DataAdapter
        DT = DataProvider.CreateDataAdapter
        ' DT reads through this same Command object, so changing Command.CommandText also changes
        ' what a later DT.Fill selects.
        DT.SelectCommand = Command

        'Aqui é que é bom...
        Conn.Open()

        ' SQL: the base tables, with the same TABLE_NAME column as the OleDb list.
        If TipoBD = "SQL" Then Tabelas = DirectCast(Conn, System.Data.Common.DbConnection).GetSchema("Tables", New String() {Nothing, Nothing, Nothing, "BASE TABLE"})

        ' For SQL, Tabelas is filled only after Conn.Open, because GetSchema needs an open
        ' connection. Either engine therefore reaches this point with Conn open and Tabelas
        ' holding the existing tables. Res keeps the latest result, and each line below overwrites
        ' it.
        Dim Res As Resultado

        ' Each check receives TipoBD and is returned unchanged the moment its OK is False, so the
        ' caller sees the failing check's own Resultado and no later check runs. The sequence is
        ' mostly alphabetical. Its only effect visible here is which checks have already run when
        ' one fails.
        Res = VerificarTabelaAcessos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaAcessosArz(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaAcessosTiposOT(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaAnalises(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaAnalisesCri(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaAnalisesInd(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaAnalisesParam(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaArmazem(TipoBD) : If Not Res.OK Then Return Res
        ' Each of ARQ01, ARQ02 and ARQ03 is followed immediately by its Func check, in numeric
        ' order.
        Res = VerificarTabelaARQ01(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaARQ01Func(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaARQ02(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaARQ02Func(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaARQ03(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaARQ03Func(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaArtFcd(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaArtigos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaAuxpeca(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaAuxRepro(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaBiblioteca(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCadap(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCadapPonto(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCadapResPonto(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCalibra(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCalibraFunc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCalibraLog(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCalibraPTs(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCalibraRot(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCalibraTitulo(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCarCencusto(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCausas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCencusto(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCencustoFunc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaClienteFunc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaCondPag(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaConta(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaContactos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaContratos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaContratosObj(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaDocsArtigos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaDocsAuto(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaEntradas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaEntradasEnc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaEspecialidade(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaEventos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFactores(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFamilia(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFeriados(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFerrBiblio(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFerrFicha(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFerrOT(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFichas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFmea(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFmea01(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFmea02(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaForneced(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFTCencusto(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFuncHist(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFuncionario(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFuncParam(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaFuncParamItems(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaGastos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaGastosEnc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaGestEnergia(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaGestEngContador(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaGestEngDivisor(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaGuiasTransporte(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaGuiasTransporteItems(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaHorarioTrab(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaIndicadores(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaIndisponibilidades(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaIndisponibilidadesTRQ(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaInventario(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaItInventario(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaItReqCompra(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaItReqSaida(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLeituras(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLinksBiblio(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLinksCadap(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLinksFichas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLinksFmea(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLinksForneced(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLinksFuncionario(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLinksGastos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLinksOrcPTs(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLinksOts(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLinksPts(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLinksReqEnc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLocaisEnt(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLocaisObj(TipoBD) : If Not Res.OK Then Return Res
        ' Where a LogAudit table has a Det companion, the Det check runs right after its base
        ' check. A failure in the base check therefore stops the chain before the Det check runs.
        Res = VerificarTabelaLogAudit(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditBiblioteca(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditBibliotecaDet(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditCalibra(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditFichas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditFichasDet(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditFuncionario(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditFuncionarioDet(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditObjectos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditParamLeitura(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditParamLeituraDet(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditPTs(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditSistemas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditSistemasDet(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditTipObjeto(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditTipObjetoDet(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditTipTrabalho(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogAuditTipTrabalhoDet(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLogPostos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaLotes(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaMensagens(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaMensagensPTs(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaMensagensReqCompra(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaMensagensReqSaida(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaMestreArtigos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaMoedas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaMovimentos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaMoviObj(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaMovLotes(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaNotasCalibra(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaNotasContrato(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaNotasEnc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaNotasForneced(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaNotasFunc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaNotasObjectos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaNotasReqCompra(TipoBD) : If Not Res.OK Then Return Res
        ' To cover another table, insert one more line of this same form. Its position decides
        ' which checks precede it and which failure is reported first when several would fail.
        Res = VerificarTabelaObjectos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaOptions(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaOrca(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaOrgaos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaParamLeitura(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaPlanoTrab(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaPontosFicha(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaPontosObj(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaPrevisaoBiblio(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaPrevisaoFicha(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaPrevisaoFmea(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaPrevisaoPlan(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaPrevisaoPTs(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaProjectos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaPTs(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaPTsLog(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaPTsTitulo(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRelAnaliseArtigo(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRelAnaliseObj(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRelArtigoEtq(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRelCadap(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRelCadapHH(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRelCalibra(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRelEntradaEtq(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRelMoviObj(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRelOrcCen(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRelPTs(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRelValStock(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaRepro(TipoBD) : If Not Res.OK Then Return Res
        ' ReqSaida runs before ReqCompra, one of the places where the sequence leaves alphabetical
        ' order. A failure in ReqSaida therefore ends the chain before ReqCompra is examined.
        Res = VerificarTabelaReqSaida(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaReqCompra(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaReqEnc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaReqEncCompra(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaReqEncConsultas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaReqEncCustos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaReqEncItem(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaReqEncItemConsul(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaReqEncNotasAdc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaResOrca(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaSectores(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaSintomas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaSistemas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaSistemasFunc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaSubstitutos(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTarefasFicha(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTarefasOts(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTempMO(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTempoFunc(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTempoReq(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTipManut(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTipMovimento(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTipObjeto(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTipObjetoCaract(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTipObjetoCausas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTipObjetoSintomas(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTiposOT(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTiposProj(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTiposReq(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTiposTrbPdr(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTipTrabalho(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTrabPendente(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTrabPendenteLog(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaTransferencias(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaUnidadeRef(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaUnidadeVal(TipoBD) : If Not Res.OK Then Return Res
        Res = VerificarTabelaWebOpcoes(TipoBD) : If Not Res.OK Then Return Res
        ' WebOt is the last table check, so once it returns OK every table in the list has passed.
        Res = VerificarTabelaWebOt(TipoBD) : If Not Res.OK Then Return Res

        ' The version check runs last, only after every table check has returned OK. Its Resultado
        ' is the one this method hands back when nothing fails.
        Res = VerificarVersao(TipoBD) : If Not Res.OK Then Return Res

        ' Reached only when every check, the version check included, returned OK.
        Conn.Close()

        ' Res.OK is True here. Any other data VerificarVersao placed in its Resultado reaches the
        ' caller, since the same object is returned.
        Return Res

    End Function

#End Region

End Class
