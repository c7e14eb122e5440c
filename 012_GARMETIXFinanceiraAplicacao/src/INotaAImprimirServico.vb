' Declares a disposable removal of a note to print in the movement database. The note is keyed by
' unit, generating form code, emission year, commitment, sub-commitment sequence and sequence.
Imports GARMETIX.Financeira.Dominio

Public Interface INotaAImprimirServico
    Inherits IDisposable

    Function Remover(ByVal parcdUnidadeGestora As Short,
                     ByVal paridFormularioGerador As CodigoImpressaoNotaImprimir,
                     ByVal pardtAnoEmissao As Short,
                     ByVal parnrEmpenho As String,
                     ByVal parnrSequenciaSubEmpenho As Short,
                     ByVal parnrSequencia As Integer,
                     ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

End Interface
