' Holds one AR integration parameter record as plain get/set properties with no checks. Its
' property names match the columns ParametrosARDAO writes; the two paths start as empty strings
' and the numeric fields as zero.
Option Strict Off
Option Explicit On
Public Class ParametrosARDTO

	' -----------------------------------------------
	' Declaração de Variáveis
	' -----------------------------------------------
	Private _idIntegracao As GARMETIX.Financeira.Dominio.enuFormaIntegracaoAR
	''' <summary>
	''' This is a Short here, while the DAO writes it with AsInteger; the value widens without loss.
	''' </summary>
	Private _idFormaContabilizacao As Short
	Private _cdContaReceitaClassificar As Integer
	Private _dsCaminho As String
	Private _nrVersao As Integer
	Private _cdCredor As Integer
	''' <summary>
	''' The exercise year is used as the save key, and the DAO writes it as an integer.
	''' </summary>
	Private _dtExercicio As Short
	Private _dsCaminhoArquivoInterface As String

	' -----------------------------------------------
	' valores default
	' -----------------------------------------------
	Public Sub New()

		' Only the two path strings get defaults; the numbers and the enum start at zero.
		_dsCaminho = ""

		_dsCaminhoArquivoInterface = ""

	End Sub

	' -----------------------------------------------
	' Declaração das Propriedades
	' -----------------------------------------------
	Public Property idIntegracao() As GARMETIX.Financeira.Dominio.enuFormaIntegracaoAR
		Get

			idIntegracao = _idIntegracao

		End Get
		Set(ByVal Value As GARMETIX.Financeira.Dominio.enuFormaIntegracaoAR)
			' This is typed as an enum but saved through AsInteger, so its underlying numeric
			' value is what gets stored.
			_idIntegracao = Value

		End Set
	End Property

	Public Property idFormaContabilizacao() As Short
		Get

			idFormaContabilizacao = _idFormaContabilizacao

		End Get
		Set(ByVal Value As Short)
			_idFormaContabilizacao = Value

		End Set
	End Property

	Public Property cdContaReceitaClassificar() As Integer
		Get

			cdContaReceitaClassificar = _cdContaReceitaClassificar

		End Get
		Set(ByVal Value As Integer)
			_cdContaReceitaClassificar = Value

		End Set
	End Property

	Public Property dsCaminho() As String
		Get

			dsCaminho = _dsCaminho

		End Get
		Set(ByVal Value As String)
			_dsCaminho = Value

		End Set
	End Property

	Public Property nrVersao() As Integer
		Get

			nrVersao = _nrVersao

		End Get
		Set(ByVal Value As Integer)
			_nrVersao = Value

		End Set
	End Property

	Public Property cdCredor() As Integer
		Get

			cdCredor = _cdCredor

		End Get
		Set(ByVal Value As Integer)
			_cdCredor = Value

		End Set
	End Property

	Public Property dtExercicio() As Short
		Get

			dtExercicio = _dtExercicio

		End Get
		Set(ByVal Value As Short)
			_dtExercicio = Value

		End Set
	End Property

	Public Property dsCaminhoArquivoInterface() As String
		Get

			dsCaminhoArquivoInterface = _dsCaminhoArquivoInterface

		End Get
		Set(ByVal Value As String)
			' Setting Nothing here replaces the empty default, and nothing in this class prevents
			' it.
			_dsCaminhoArquivoInterface = Value

		End Set
	End Property

End Class
