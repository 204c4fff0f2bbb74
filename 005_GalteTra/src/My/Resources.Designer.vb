'------------------------------------------------------------------------------
' My.Resources of GalteTra: the SQL scripts that DB.VerificarVersao runs, read from the resource
' "GalteTra.Resources" (My/Resources.resx; the script files are in Resources/, NaoUsado.sql is the
' no-op shared by the scripts this program does not need).
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("GalteTra.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property PrfUtilizadorUpgrade() As String
            Get
                Return ResourceManager.GetString("PrfUtilizadorUpgrade", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrfUtilizadorCreateTables() As String
            Get
                Return ResourceManager.GetString("PrfUtilizadorCreateTables", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrfUtilizadorCreateTriggerWebPerfisDelete() As String
            Get
                Return ResourceManager.GetString("PrfUtilizadorCreateTriggerWebPerfisDelete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrfUtilizadorCreateTriggerWebFuncionarioDelete() As String
            Get
                Return ResourceManager.GetString("PrfUtilizadorCreateTriggerWebFuncionarioDelete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosAR() As String
            Get
                Return ResourceManager.GetString("TextosAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosBR() As String
            Get
                Return ResourceManager.GetString("TextosBR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosCS() As String
            Get
                Return ResourceManager.GetString("TextosCS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosDE() As String
            Get
                Return ResourceManager.GetString("TextosDE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosEN() As String
            Get
                Return ResourceManager.GetString("TextosEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosES() As String
            Get
                Return ResourceManager.GetString("TextosES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosFR() As String
            Get
                Return ResourceManager.GetString("TextosFR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosIT() As String
            Get
                Return ResourceManager.GetString("TextosIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosNB() As String
            Get
                Return ResourceManager.GetString("TextosNB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosNL() As String
            Get
                Return ResourceManager.GetString("TextosNL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosPL() As String
            Get
                Return ResourceManager.GetString("TextosPL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosPT() As String
            Get
                Return ResourceManager.GetString("TextosPT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosRO() As String
            Get
                Return ResourceManager.GetString("TextosRO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosRU() As String
            Get
                Return ResourceManager.GetString("TextosRU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosTH() As String
            Get
                Return ResourceManager.GetString("TextosTH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosVI() As String
            Get
                Return ResourceManager.GetString("TextosVI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextosZH() As String
            Get
                Return ResourceManager.GetString("TextosZH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CriarPerfis() As String
            Get
                Return ResourceManager.GetString("CriarPerfis", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Upgrade7001_01_Acessos() As String
            Get
                Return ResourceManager.GetString("Upgrade7001_01_Acessos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Upgrade7001_02_Correcoes() As String
            Get
                Return ResourceManager.GetString("Upgrade7001_02_Correcoes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Upgrade7001_03_AlteracoesBD() As String
            Get
                Return ResourceManager.GetString("Upgrade7001_03_AlteracoesBD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Upgrade7020_01_Acessos() As String
            Get
                Return ResourceManager.GetString("Upgrade7020_01_Acessos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Upgrade7020_02_Acessos_MWEB() As String
            Get
                Return ResourceManager.GetString("Upgrade7020_02_Acessos_MWEB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Upgrade7020_03_Acessos_MWEB() As String
            Get
                Return ResourceManager.GetString("Upgrade7020_03_Acessos_MWEB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Upgrade7020_04_Acessos_MWEB() As String
            Get
                Return ResourceManager.GetString("Upgrade7020_04_Acessos_MWEB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Upgrade7030_01_Acessos_MWEB() As String
            Get
                Return ResourceManager.GetString("Upgrade7030_01_Acessos_MWEB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DeleteViewsMWEB() As String
            Get
                Return ResourceManager.GetString("DeleteViewsMWEB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BibliotecaTextos() As String
            Get
                Return ResourceManager.GetString("BibliotecaTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CaracCenCustoTextos() As String
            Get
                Return ResourceManager.GetString("CaracCenCustoTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CausasTextos() As String
            Get
                Return ResourceManager.GetString("CausasTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CencustoTextos() As String
            Get
                Return ResourceManager.GetString("CencustoTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FichasTextos() As String
            Get
                Return ResourceManager.GetString("FichasTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OrgaosTextos() As String
            Get
                Return ResourceManager.GetString("OrgaosTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RubricasTextos() As String
            Get
                Return ResourceManager.GetString("RubricasTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SintomasTextos() As String
            Get
                Return ResourceManager.GetString("SintomasTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SistemasTextos() As String
            Get
                Return ResourceManager.GetString("SistemasTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TarefasOTsTextos() As String
            Get
                Return ResourceManager.GetString("TarefasOTsTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TipObjetoCaractTextos() As String
            Get
                Return ResourceManager.GetString("TipObjetoCaractTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TipObjetoTextos() As String
            Get
                Return ResourceManager.GetString("TipObjetoTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TiposDocumentosTextos() As String
            Get
                Return ResourceManager.GetString("TiposDocumentosTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TipTrabalhoTextos() As String
            Get
                Return ResourceManager.GetString("TipTrabalhoTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TrabPendenteTextos() As String
            Get
                Return ResourceManager.GetString("TrabPendenteTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CaracArtigo() As String
            Get
                Return ResourceManager.GetString("CaracArtigo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CaracObjeto() As String
            Get
                Return ResourceManager.GetString("CaracObjeto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CaracTipoArtigo() As String
            Get
                Return ResourceManager.GetString("CaracTipoArtigo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CaracTipoObjeto() As String
            Get
                Return ResourceManager.GetString("CaracTipoObjeto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ObjectosPais() As String
            Get
                Return ResourceManager.GetString("ObjectosPais", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SistemasPais() As String
            Get
                Return ResourceManager.GetString("SistemasPais", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AtivarSnapshotIsolation() As String
            Get
                Return ResourceManager.GetString("AtivarSnapshotIsolation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FixCalibraDataProgramadaFim() As String
            Get
                Return ResourceManager.GetString("FixCalibraDataProgramadaFim", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UpgradeWeb() As String
            Get
                Return ResourceManager.GetString("UpgradeWeb", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CreateWeb() As String
            Get
                Return ResourceManager.GetString("CreateWeb", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IndicesWeb() As String
            Get
                Return ResourceManager.GetString("IndicesWeb", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IndisponibilidadesTRQType() As String
            Get
                Return ResourceManager.GetString("IndisponibilidadesTRQType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DisponibilidadeFuncionario() As String
            Get
                Return ResourceManager.GetString("DisponibilidadeFuncionario", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilterAccentInsensitiveSearch() As String
            Get
                Return ResourceManager.GetString("FilterAccentInsensitiveSearch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ObjectDownTime() As String
            Get
                Return ResourceManager.GetString("ObjectDownTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SystemDownTime() As String
            Get
                Return ResourceManager.GetString("SystemDownTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InsertRowsIndisponibilidadesTRQ() As String
            Get
                Return ResourceManager.GetString("InsertRowsIndisponibilidadesTRQ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TriggerWebCalibra() As String
            Get
                Return ResourceManager.GetString("TriggerWebCalibra", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TriggerArmazens() As String
            Get
                Return ResourceManager.GetString("TriggerArmazens", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TriggerSeriesOT() As String
            Get
                Return ResourceManager.GetString("TriggerSeriesOT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Upgrade_01_2D() As String
            Get
                Return ResourceManager.GetString("Upgrade_01_2D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Create_2D() As String
            Get
                Return ResourceManager.GetString("Create_2D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trg2D_onRemove_Objectos() As String
            Get
                Return ResourceManager.GetString("trg2D_onRemove_Objectos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trg2D_onRemove_Orgaos() As String
            Get
                Return ResourceManager.GetString("trg2D_onRemove_Orgaos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trg2D_onRemove_TarefasFicha() As String
            Get
                Return ResourceManager.GetString("trg2D_onRemove_TarefasFicha", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Upgrade7050_01_Acessos() As String
            Get
                Return ResourceManager.GetString("Upgrade7050_01_Acessos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DropViewMestreArtigosTextos() As String
            Get
                Return ResourceManager.GetString("DropViewMestreArtigosTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MestreArtigosTextos() As String
            Get
                Return ResourceManager.GetString("MestreArtigosTextos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TriggerArmazens01() As String
            Get
                Return ResourceManager.GetString("TriggerArmazens01", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
