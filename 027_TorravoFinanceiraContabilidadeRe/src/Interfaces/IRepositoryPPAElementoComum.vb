' Declares one parameterless query that yields a sequence of PPAElementoComum records.
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Interfaces
    Public Interface IRepositoryPPAElementoComum

        Function GetAll() As IEnumerable(Of PPAElementoComum)

    End Interface
End Namespace
