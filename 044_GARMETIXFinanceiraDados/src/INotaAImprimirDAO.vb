' A single disposable removal, keyed on unit, CodigoImpressaoNotaImprimir form, issue year,
' empenho, subempenho sequence and sequence.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Interface INotaAImprimirDAO
	Inherits IDisposable

	Function Remover(ByVal parcdUnidadeGestora As Short, ByVal paridFormularioGerador As CodigoImpressaoNotaImprimir, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubEmpenho As Short, ByVal parnrSequencia As Integer, ByVal parDataBaseMovto As DAODatabase) As Boolean
End Interface
