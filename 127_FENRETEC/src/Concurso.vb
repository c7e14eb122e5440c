' Holds one public contest (concurso) as plain properties, each backed by its own private field.
' ConcursoDao fills every property from a CONC_Concurso row, plus a percentage it derives from
' CONC_Cargo rows. The class is declared Partial, and ConcursoDao assigns Concurso.enumTipoEdital
' members to TipoEdital.
Imports Torravo.AdmDados.Common
Imports JALTENOR.Logs
Imports Torravo.AdmDados.Common.DAO

Partial Public Class Concurso

	Private _IdConcurso As Integer
	''' <summary>
	''' ConcursoDao sets this to a running 1-based counter over all rows of one ObterConcurso call.
	''' It is not a database key.
	''' </summary>
	Private _IdRetorno As Integer
	Private _NumeroAnoConcurso As String
	Private _NumeroEdital As String
	Private _TipoEdital As Integer
	''' <summary>
	''' ConcursoDao copies dtHomologacao, dtValidade and dtProrrogacao straight into these three
	''' dates, with no conversion.
	''' </summary>
	Private _DataHomologacaoResultado As Date
	Private _DataValidadeConcurso As Date
	Private _DataProrrogavelConcurso As Date
	Private _ValorPercentualPortadorDeficiencia As Nullable(Of Decimal)


	Property idConcurso As Integer
		Get
			Return _IdConcurso
		End Get
		Set(value As Integer)
			_IdConcurso = value
		End Set
	End Property

	Property idRetorno As Integer
		Get
			Return _IdRetorno
		End Get
		Set(value As Integer)
			_IdRetorno = value
		End Set
	End Property

	Property NumeroAnoConcurso As String
		Get
			Return _NumeroAnoConcurso
		End Get
		Set(value As String)
			_NumeroAnoConcurso = value
		End Set
	End Property

	Property NumeroEdital As String
		Get
			Return _NumeroEdital
		End Get
		Set(value As String)
			_NumeroEdital = value
		End Set
	End Property

	Property TipoEdital As Integer
		Get
			Return _TipoEdital
		End Get
		Set(value As Integer)
			_TipoEdital = value
		End Set
	End Property

	Property DataHomologacaoResultado As Date
		Get
			Return _DataHomologacaoResultado
		End Get
		Set(value As Date)
			_DataHomologacaoResultado = value
		End Set
	End Property

	Property DataValidadeConcurso As Date
		Get
			Return _DataValidadeConcurso
		End Get
		Set(value As Date)
			_DataValidadeConcurso = value
		End Set
	End Property

	Property DataProrrogavelConcurso As Date
		Get
			Return _DataProrrogavelConcurso
		End Get
		Set(value As Date)
			_DataProrrogavelConcurso = value
		End Set
	End Property
	''' <summary>
	''' The backing field is Nullable, but the getter reads .Value. Reading this property before any
	''' assignment therefore throws InvalidOperationException. ConcursoDao always assigns it, using
	''' 0 when no percentage can be derived.
	''' </summary>
	Property ValorPercentualPortadorDeficiencia As Decimal
        Get
            Return _ValorPercentualPortadorDeficiencia.Value
        End Get
        Set(value As Decimal)
            _ValorPercentualPortadorDeficiencia = value
        End Set
    End Property
End Class
