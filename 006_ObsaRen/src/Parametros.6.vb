Partial Public Class Parametros

	''' <summary>
	''' Tipologia do Objecto do Projecto 
	''' </summary>
	Partial Public Class TipoObjecto

		Private _Car38 As String
		Private _Car39 As String
		Private _Car40 As String
		Private _CodTipoObjecto As String
		Private _DscTipoObjecto As String
		Private _Texto As String

		Public Property Car38() As String
			Get
				Return _Car38
			End Get
			Set(ByVal value As String)
				_Car38 = value
			End Set
		End Property

		Public Property Car39() As String
			Get
				Return _Car39
			End Get
			Set(ByVal value As String)
				_Car39 = value
			End Set
		End Property

		Public Property Car40() As String
			Get
				Return _Car40
			End Get
			Set(ByVal value As String)
				_Car40 = value
			End Set
		End Property

		Public Property CodTipoObjecto() As String
			Get
				Return _CodTipoObjecto
			End Get
			Set(ByVal value As String)
				_CodTipoObjecto = value
			End Set
		End Property

		Public Property DscTipoObjecto() As String
			Get
				Return _DscTipoObjecto
			End Get
			Set(ByVal value As String)
				_DscTipoObjecto = value
			End Set
		End Property

		Public Property Texto() As String
			Get
				Return _Texto
			End Get
			Set(ByVal value As String)
				_Texto = value
			End Set
		End Property

		''' <summary>
		''' Sets every property to empty text so a new object never returns Nothing; the backing
		''' fields alone would start as Nothing.
		''' </summary>
		Public Sub New()
			' All forty characteristic fields, Car01 to Car40, start empty, and a field added
			' later needs its own line here.
			Car01 = ""
			Car02 = ""
			Car03 = ""
			Car04 = ""
			Car05 = ""
			Car06 = ""
			Car07 = ""
			Car08 = ""
			Car09 = ""
			Car10 = ""
			Car11 = ""
			Car12 = ""
			Car13 = ""
			Car14 = ""
			Car15 = ""
			Car16 = ""
			Car17 = ""
			Car18 = ""
			Car19 = ""
			Car20 = ""
			Car21 = ""
			Car22 = ""
			Car23 = ""
			Car24 = ""
			Car25 = ""
			Car26 = ""
			Car27 = ""
			Car28 = ""
			Car29 = ""
			Car30 = ""
			Car31 = ""
			Car32 = ""
			Car33 = ""
			Car34 = ""
			Car35 = ""
			Car36 = ""
			Car37 = ""
			Car38 = ""
			Car39 = ""
			Car40 = ""
			CodTipoObjecto = ""
			Me.DscTipoObjecto = ""
			Texto = ""
		End Sub

	End Class

	''' <summary>
	''' The initializers give empty text in place of Nothing, as the TipoObjecto constructor does.
	''' </summary>
	Public Class TipoPreparacao
		Public Property CodTipoPreparacao() As String = ""
		Public Property DscTipoPreparacao() As String = ""
		Public Property Texto() As String = ""
	End Class


	''' <summary>
	''' Objecto para guardar/receber os dados do TipoProjecto
	''' </summary>
	Public Class TipoProjecto

		Public Property CodTipoProjecto() As String = ""

		Public Property CodTipoTrabalho() As String = ""

		Public Property DscTipoProjecto() As String = ""

		Public Property Texto() As String = ""

		''' <summary>
		''' A new project type starts with no action until one is chosen.
		''' </summary>
		Public Property TipoProjecto() As TipoProj = TipoProj.Nenhum

	End Class

	''' <summary>
	''' Nenhum is -1 so the default stays apart from the three actions, which are numbered 0 to 2.
	''' </summary>
	Public Enum TipoProj
		Nenhum = -1
		CriarOT = 0
		GerirOT = 1
		AgruparOT = 2
	End Enum

	''' <summary>
	''' Objecto TipoDeTrabalho
	''' </summary>
	''' <historial>
	'''   <ocorrencia>
	'''     <data>19-03-2014</data>
	'''     <descricao>
	'''      Acrescentado os campos Planeado/Sistematico.
	'''     </descricao>
	'''   </ocorrencia>
	''' </historial>
	Public Class TipoTrabalho
		Public Property CodTipoManutencao() As String = ""
		Public Property CodTipoTrabalho() As String = ""
		Public Property DscTipoTrabalho() As String = ""
		''' <summary>
		''' A new work type is neither planned nor systematic until set.
		''' </summary>
		Public Property Planeado() As Boolean = False
		Public Property Sistematico() As Boolean = False
		Public Property Texto() As String = ""
	End Class
	


	''' <summary>
	''' Objecto que representa uma entidade TrabPendente (Troço de Projecto) associada a um Parâmetro TipoProjecto.
	''' </summary>
	Public Class TrabPendente

		''' <summary>
		''' Identificador Inteiro 'CodIntTrabPendente' que caracteriza este objecto na respectiva Tabela 'MANUT_TRAB_PEND' da BD.
		''' </summary>
		Public Property CodIntTrabPendente() As Integer = -1

		''' <summary>
		''' Campo identificado como 'TrabPendente' da Tabela 'MANUT_TRAB_PEND' como Descrição da Respectiva Tag
		''' </summary>
		Public Property TrabPendente() As String = ""

	End Class



End Class
