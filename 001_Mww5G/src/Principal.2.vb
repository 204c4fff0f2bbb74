' Keeps application-wide state for the main form as Shared members, so every Principal instance
' and any other code reaching Principal reads and writes the same objects. These include cached
' list-view rows, filter parameter and value lists, the logged-in user and entities, licence data,
' currency codes, and one ready-made instance of each filter, print and selection window. All of
' these objects are created once, when the Principal type is first used, and then reused each time
' instead of being rebuilt. Dispose releases only the form's own components and leaves this shared
' state in place.
Imports System.Data.SqlClient

Imports ObsaRen.Plugins
Imports ObsaRen.License

Imports ObsaRen.PrincipalOTObjListView
Imports ObsaRen.Parametros
Imports ObsaRen
Imports ObsaRen.ObjOTFichaTec
Imports ObsaRen.Parametros.Moeda
Imports CrystalDecisions.ReportSource
Imports Microsoft.VisualBasic.ApplicationServices
Imports ObsaRen.PedidosPendentes

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cached rows for several list views, held outside any one form instance. LVOTS holds
    ''' PrincipalOTObjListView objects, while the other lists hold plain ListViewItem rows.
    ''' </summary>
    Public Shared LVObjectos As New List(Of ListViewItem)
    Public Shared LVOTS As New List(Of PrincipalOTObjListView)
    Public Shared LVArtigosArmazem As New List(Of ListViewItem)
    Public Shared LVArtigosMestreArtigos As New List(Of ListViewItem)
    Public Shared LVEncomendas As New List(Of ListViewItem)
    Public Shared LVDocCusto As New List(Of ListViewItem)
    Public Shared LVItemCusto As New List(Of ListViewItem)

    ''' <summary>
    ''' Starts at Date.MaxValue, so until it is assigned any real date compares as earlier. For
    ''' example, Date.Today &lt; DataFimLicenciamento is True.
    ''' </summary>
    Public Shared DataFimLicenciamento As Date = Date.MaxValue
    Public Shared PrdLicenciado As New ObsaRen.License.PrdLicenciamento
    ''' <summary>
    ''' The current user and login entities start as empty new objects. Reading them before login
    ''' therefore returns default property values, not Nothing.
    ''' </summary>
    Public Shared Utilizador As New ObsaRen.Parametros.Funcionario
    Public Shared LoginEntidade As New PEntidade
    Public Shared LoginLocalizacao As New PEntidade
    Public Shared LoginSistema As New PEntidade
    ''' <summary>
    ''' Each data area gets a Param list and a Valor list of strings. Both start empty and belong to
    ''' the class, so their contents stay until some code clears them.
    ''' </summary>
    Public Shared FObjectoParam As New List(Of String)
    Public Shared FObjectoValor As New List(Of String)
    Public Shared EstOT As New OTEstado
    Public Shared FOTParam As New List(Of String)
    Public Shared FOTValor As New List(Of String)
    ''' <summary>
    ''' Starts as False and keeps whatever value was last assigned for the rest of the run.
    ''' </summary>
    Public Shared OTRegProgramado As Boolean = False
    Public Shared NroOTS As New OTNumero
    Public Shared FMateriaisArmazemParam As New List(Of String)
    Public Shared FMateriaisArmazemValor As New List(Of String)
    Public Shared FMateriaisMestreArtigosParam As New List(Of String)
    Public Shared FMateriaisMestreArtigosValor As New List(Of String)
    Public Shared EstEncomenda As New EncomendasEstado
    Public Shared FEncomendaParam As New List(Of String)
    Public Shared FEncomendaValor As New List(Of String)
    Public Shared NroEncomendas As New EncomendasNumero
    ''' <summary>
    ''' Both currency codes start as empty strings and keep that value until assigned.
    ''' </summary>
    Public Shared MoedaGlobal As String = String.Empty
    Public Shared MoedaLocal As String = String.Empty
    Public Shared FDocCustoParam As New List(Of String)
    Public Shared FDocCustoValor As New List(Of String)
    Public Shared FItemCustoParam As New List(Of String)
    Public Shared FItemCustoValor As New List(Of String)

    ''' <summary>
    ''' Indicator windows are built once here. IndicadorE, T, O and P and IndicadorGestEnergetica
    ''' are separate Analise1 instances, so each keeps its own state.
    ''' </summary>
    Public Shared FAguardarIndicadores As New AguardarIndicadores
    Public Shared IndicadorGestEnergetica As New Analise1
    Public Shared IndicadorE As New Analise1
    Public Shared IndicadorT As New Analise1
    Public Shared IndicadorO As New Analise1
    Public Shared IndicadorP As New Analise1
    Public Shared IndRelTrabalhos As New RelTrabalhos
    Public Shared IndDesProgramados As New DesProgramados

    ''' <summary>
    ''' Filter windows are built once here. Reopening one gives back the same instance with its
    ''' previous settings.
    ''' </summary>
    Public Shared FiltroEncomendas As New ConjuntoEncomendas
    Public Shared FiltroObjectos As New ConjuntoObjectos
    ''' <summary>
    ''' This is the only filter window given a Tag at creation. The value is fixed before any other
    ''' code can see the object.
    ''' </summary>
    Public Shared FiltroTrabalhos As New ConjuntoTrabalhos With {.Tag = "Trabalhos"}
    Public Shared FiltroMateriaisArmazem As New ConjuntoMateriais
    Public Shared FiltroMateriaisMestreArtigos As New ConjuntoMateriais

    Public Shared FiltroDocCusto As New ConjuntoDocCusto
    Public Shared FiltroItemCusto As New ConjuntoItemCusto
    Public Shared FiltroCentrosCusto As New ConjuntoCenCusto
    Public Shared FiltroPlanManut As New ConjuntoPlanManut

    ''' <summary>
    ''' Several print windows share a type, such as ImprimirOT three times and ImprimirReg many
    ''' times. Each field is still its own object, so settings made in one are not seen by the
    ''' others.
    ''' </summary>
    Public Shared ImpContratos As New ImprimirContratos
    Public Shared ImpOTHistOT As New ImprimirOT
    Public Shared ImpOTParque As New ImprimirOT
    Public Shared ImpOTPed As New ImprimirOT
    Public Shared ImpDevArmazem As New ImprimirDevolucoes
    Public Shared ImpDevFornecedores As New ImprimirDevolucoes
    Public Shared ImpEntArmazem As New ImprimirEntradas
    Public Shared ImpEntArmazemArtigo As New ImprimirEntradas
    Public Shared ImpInventarios As New ImprimirReg
    Public Shared ImpPlanoTrabalhos As New PlanoTrabalhos
    Public Shared ImpRegAbastecimento As New ImprimirReg
    Public Shared ImpRegArtigo As New ImprimirReg
    Public Shared ImpRegHH As New ImprimirReg
    Public Shared ImpRegHOrg As New ImprimirReg
    Public Shared ImpRegOutros As New ImprimirReg
    Public Shared ImpRegMOrg As New ImprimirReg
    Public Shared ImpRegOOrg As New ImprimirReg
    Public Shared ImpSaidasArmazemAbastecimento As New ImprimirReg
    Public Shared ImpSaidasArmazemArtigo As New ImprimirReg
    Public Shared ImpTransferArmazem As New ImprimirReg
    Public Shared ImpGestEnergia As New ImprimirAnálises
    Public Shared ImpIndEconómico As New ImprimirAnálises
    Public Shared ImpIndOrganizacional As New ImprimirAnálises
    Public Shared ImpIndTécnico As New ImprimirAnálises
    Public Shared ImpIndPersonalizado As New ImprimirAnálises
    ''' <summary>
    ''' A single shared PrintDialog is reused by any caller, so printer settings chosen in one call
    ''' remain for the next.
    ''' </summary>
    Public Shared FormImp As New PrintDialog
    Public Shared SelArtigos As New Param4
    Public Shared SelArtigosArmazem As New Param4

    Public Shared SelContratos As New Param2
    Public Shared SelDocumentosCusto As New Param4
    Public Shared SelDocumentosEntrada As New Param4
    ''' <summary>
    ''' The With block sets Tag and Size when the object is created, so the window already has these
    ''' values when first shown. The other Param4 fields keep their type's defaults.
    ''' </summary>
    Public Shared SelEncomendas As New Param4 With {.Tag = "Encomendas", .Size = New Size(950, 620)}
    Public Shared SelFMP As New Param4
    Public Shared SelFerramentas As New Param4
    Public Shared SelFuncionarios As New Param4
    Public Shared SelFuncionariosOT As New Param4
    Public Shared SelObjectos As New Param4
    Public Shared SelOTProjecto As New Param4
    Public Shared SelPedidos As New Param2
    Public Shared SelPedidosCompra As New Param2
    Public Shared SelProjectos As New Param2
    Public Shared SelTiposTrabalho As New Param4
    Public Shared SelCentrosCusto As New Param1
    Public Shared SelCentrosCustoCaract As New Param2
    Public Shared SelCCustoIndicador As New Param1
    Public Shared SelEspecialidade As New Param1
    Public Shared SelFornecedor As New Param3
    Public Shared SelCliente As New Param3
    Public Shared SelPessoal As New Param2
    Public Shared SelSectores As New Param2
    Public Shared SelSistemas As New Param1
    Public Shared SelSistIndicador As New Param1
    Public Shared SelHorariosTrab As New Param2
    Public Shared SelFamílias As New Param2
    Public Shared SelOrgãos As New Param2
    Public Shared SelTiposObjectos As New Param2
    Public Shared SelParamLeitura As New Param2
    Public Shared SelLocalizacoes As New Param1
    Public Shared SelBiblioPlanManut As New Param2
    Public Shared SelTiposPreparacao As New Param2
    Public Shared SelTiposTrabalhos As New Param1
    Public Shared SelTiposOT As New Param2
    Public Shared SelTiposProjecto As New Param2
    ''' <summary>
    ''' Causas and Sintomas get the same 680x500 size and a 540x380 minimum, so the user cannot
    ''' shrink them below 540x380. The other Param2 fields get no Tag or size here.
    ''' </summary>
    Public Shared SelCausas As New Param2 With {.Tag = "Causas", .Size = New Size(680, 500), .MinimumSize = New Size(540, 380)}
    Public Shared SelSintomas As New Param2 With {.Tag = "Sintomas", .Size = New Size(680, 500), .MinimumSize = New Size(540, 380)}
    Public Shared SelMotivosRepro As New Param2
    Public Shared SelMotivosTrabPendente As New Param2
    Public Shared SelNormaMateriais As New Param1
    Public Shared SelArmazens As New Param2
    Public Shared SelLotes As New Param2
    Public Shared SelTiposEncomenda As New Param2
    Public Shared SelLocaisEntrega As New Param2
    Public Shared SelCondPagamento As New Param2
    Public Shared SelNotasAdicionais As New Param2
    Public Shared SelRubricas As New Param1
    Public Shared SelRubIndicador As New Param1
    Public Shared SelTiposDocumentos As New Param2
    Public Shared SelMoedas As New Param2
    Public Shared SelUndidadesReferência As New Param2
    Public Shared SelUtilizadores As New Param2
    Public Shared SelGuiasTransporte As New GuiasTransporte
    Public Shared SelParamAuto As New Param2
    Public Shared PontosLeituraObj As New Param2

    ''' <summary>
    ''' Each of the three request windows is its own shared instance, created once like the other
    ''' windows.
    ''' </summary>
    Public Shared PedArmazem As New PedidosMat
    Public Shared PedCompra As New PedidosCmp
    Public Shared PedManutenção As New PedidosMan

    ''' <summary>
    ''' A single plugin manager is created for the whole class.
    ''' </summary>
    Public Shared PManager As New ObsaRen.PluginManager

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing components throws an
        ' exception.
        Try
            ' Components are released only when disposing is True. When it is False, as on the
            ' finalizer path, they are not touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
