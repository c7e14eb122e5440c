' Declares one parameterless query that yields a sequence of SUBFUNCAO_DESPESA records.
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Interfaces
    Public Interface IRepositorySUBFUNCAO_DESPESA

        Function GetAll() As IEnumerable(Of SUBFUNCAO_DESPESA)

    End Interface
End Namespace
