' Declares one parameterless query that yields PPAPlanoConta records as a sequence.
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Interfaces
    Public Interface IRepositoryPPAPlanoConta

        Function GetAll() As IEnumerable(Of PPAPlanoConta)

    End Interface
End Namespace
