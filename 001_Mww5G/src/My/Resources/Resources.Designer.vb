Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  Uma classe de recurso de tipo de alta segurança, para pesquisar cadeias de caracteres localizadas etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Devolve a instância de ResourceManager armazenada em cache usada por essa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Mww5G.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Substitui a propriedade CurrentUICulture do thread atual para todas as
        '''  pesquisas de recursos que usam essa classe de recurso de tipo de alta segurança.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Acerca() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Acerca", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Administracao() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Administracao", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ajuda() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ajuda", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AjudaBranco() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AjudaBranco", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AnaliseABC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AnaliseABC", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Analises() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Analises", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Armazem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Armazem", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArmazemInactivo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArmazemInactivo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Arquivar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Arquivar", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArtigoAmarelo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArtigoAmarelo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArtigoVerde() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArtigoVerde", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArtigoVermelho() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArtigoVermelho", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArtSubstitutos() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArtSubstitutos", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Arvore() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Arvore", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Aww32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Aww32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BaseDados() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BaseDados", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Biblioteca() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Biblioteca", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Calculadora() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Calculadora", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CalendarioOT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CalendarioOT", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CamposPersonalizados() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CamposPersonalizados", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Causas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Causas", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CenCusto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CenCusto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Clientes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Clientes", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Collapse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Collapse", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Comprar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Comprar", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CondPagamento() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CondPagamento", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ConfGerais() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ConfGerais", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ConfGerais60() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ConfGerais60", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ConfGeraisBranco60() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ConfGeraisBranco60", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Contratos() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Contratos", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Custo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Custo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CustoAmarelo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CustoAmarelo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CustoImputado26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CustoImputado26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CustoNadaImputado26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CustoNadaImputado26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CustoParcialImputado26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CustoParcialImputado26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Custos() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Custos", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Custos6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Custos6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CustosBranco() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CustosBranco", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CustoSobreImputado26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CustoSobreImputado26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CustosSel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CustosSel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CustoVerde() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CustoVerde", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CustoVermelho() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CustoVermelho", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Dashboard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dashboard", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DashboardSel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DashboardSel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Devolver() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Devolver", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Documento() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Documento", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EMM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EMM", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EMM24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EMM24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Empresa() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Empresa", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncAnulada26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncAnulada26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncEmitida26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncEmitida26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncEmitidaForaPrazo26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncEmitidaForaPrazo26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Encomenda() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Encomenda", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Encomendas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Encomendas", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Encomendas6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Encomendas6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncomendasBranco() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncomendasBranco", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncomendasSel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncomendasSel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncPreparacao() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncPreparacao", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncPreparacao26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncPreparacao26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncPreparada() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncPreparada", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncPreparada26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncPreparada26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncRecebida26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncRecebida26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncRecPar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncRecPar", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncRecParcial26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncRecParcial26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EncRecTot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EncRecTot", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Entradas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Entradas", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Estatisticas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Estatisticas", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Expand() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Expand", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Familias() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Familias", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Filtro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Filtro", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Fornecedores() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fornecedores", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Frota() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Frota", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Frota24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Frota24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FuncFoto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FuncFoto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Funcionario() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Funcionario", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GesEnergetica() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GesEnergetica", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GuiaTransporte() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GuiaTransporte", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Horarios() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Horarios", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Indicadores() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Indicadores", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Inventario() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Inventario", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ItemAbastece26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ItemAbastece26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ItemAbasteceSaida26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ItemAbasteceSaida26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ItemArtigo26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ItemArtigo26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ItemArtigoSaida26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ItemArtigoSaida26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ItemCusto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ItemCusto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ItemMaoObra26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ItemMaoObra26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ItemOutro26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ItemOutro26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Iww32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Iww32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LegEstados() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LegEstados", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LocalEntrega() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LocalEntrega", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Localizacoes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Localizacoes", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Log() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Log", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Logout() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Logout", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LogoutBranco() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LogoutBranco", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Lotes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Lotes", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mail() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Mail", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MailAberto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MailAberto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Materiais() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Materiais", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Materiais6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Materiais6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MateriaisBranco() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MateriaisBranco", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MateriaisSel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MateriaisSel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MoedaGlobal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MoedaGlobal", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MoedaGlobalVermelho() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MoedaGlobalVermelho", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Moedas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Moedas", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MostrarAzul() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MostrarAzul", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MostrarBranco() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MostrarBranco", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MotRepro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MotRepro", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MotTrabPendente() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MotTrabPendente", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Movimentos() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Movimentos", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mww032() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Mww032", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NormaMat() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NormaMat", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NotasEnc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotasEnc", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjAtivoDisp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjAtivoDisp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjAtivoDispManut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjAtivoDispManut", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjAtivoIndisp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjAtivoIndisp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjAtivoIndispManut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjAtivoIndispManut", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Objecto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Objecto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Objecto32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Objecto32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjectoInactivo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjectoInactivo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjectoInactivo32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjectoInactivo32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjectoIndisp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjectoIndisp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjectoIndisp32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjectoIndisp32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjectoIndispManut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjectoIndispManut", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjectoIndispManut32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjectoIndispManut32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjectoManut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjectoManut", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjectoManut32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjectoManut32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Objectos() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Objectos", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Objectos24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Objectos24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ObjInativo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjInativo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OK", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Orcamento() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Orcamento", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Orcamentos() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Orcamentos", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Organograma() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Organograma", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OrgFuncional() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OrgFuncional", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTAmarela() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTAmarela", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTCinzento() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTCinzento", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTDataLimite() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTDataLimite", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTEmCurso() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTEmCurso", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTEmCurso26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTEmCurso26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTEmCursoAtrasado26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTEmCursoAtrasado26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTEncerrada() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTEncerrada", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTEncerrada26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTEncerrada26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTLaranja() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTLaranja", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTNaoRealizada26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTNaoRealizada26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTPlaneadoAmarelo26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTPlaneadoAmarelo26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTPlaneadoLaranja26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTPlaneadoLaranja26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTPlaneadoVerde26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTPlaneadoVerde26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTPlaneadoVermelho26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTPlaneadoVermelho26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTTerminada() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTTerminada", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTterminado26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTterminado26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTVerde() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTVerde", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OTVermelha() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OTVermelha", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PalavraPasse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PalavraPasse", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Parque() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Parque", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Parque6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Parque6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ParqueBranco() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParqueBranco", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ParqueSel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParqueSel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PastaAberta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PastaAberta", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PastaAbertaIndisp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PastaAbertaIndisp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PastaFechada() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PastaFechada", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PastaFechadaIndisp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PastaFechadaIndisp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PastaInactiva() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PastaInactiva", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pdf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pdf", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PedAtendido() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PedAtendido", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PedCmp32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PedCmp32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PedCompra() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PedCompra", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PedMan32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PedMan32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PedManutencao() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PedManutencao", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PedMat32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PedMat32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PedMaterial() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PedMaterial", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PlanManut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlanManut", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PontoLeitura() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PontoLeitura", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Preferencias() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Preferencias", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PrfUtilizador() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PrfUtilizador", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegAbast() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegAbast", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegAbastBloq() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegAbastBloq", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegArtigo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegArtigo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegArtigoBloq() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegArtigoBloq", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegFunc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegFunc", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegFuncionamento() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegFuncionamento", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegMaoObra() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegMaoObra", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegOutro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegOutro", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RelTrabalhos() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RelTrabalhos", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Rubricas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Rubricas", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Saidas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Saidas", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sair() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sair", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sectores() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sectores", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Series() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Series", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sintomas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sintomas", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Stock26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stock26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StockAmarelo26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockAmarelo26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StockVerde26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockVerde26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StockVermelho26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockVermelho26", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TarefaNOK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TarefaNOK", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TarefaNR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TarefaNR", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TarefaOK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TarefaOK", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempoFunc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TempoFunc", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempoIndisp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TempoIndisp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TempoReq() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TempoReq", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TipDocumento() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TipDocumento", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TipEncomenda() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TipEncomenda", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TipObjecto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TipObjecto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TipPrep() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TipPrep", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TipProjecto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TipProjecto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TipTrabalho() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TipTrabalho", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Trabalhos() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Trabalhos", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Trabalhos6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Trabalhos6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TrabalhosBranco() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TrabalhosBranco", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TrabalhosSel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TrabalhosSel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Transferencia() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Transferencia", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TrfPendentes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TrfPendentes", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tutoriais() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Tutoriais", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Utilizador() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Utilizador", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UtilizadorInactivo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UtilizadorInactivo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VerActualizacoes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VerActualizacoes", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Website() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Website", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
