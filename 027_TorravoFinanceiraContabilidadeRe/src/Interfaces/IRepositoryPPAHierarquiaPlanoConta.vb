' Declares one parameterless query that yields a sequence of PPAHierarquiaPlanoConta records.
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Interfaces
    Public Interface IRepositoryPPAHierarquiaPlanoConta

        Function GetAll() As IEnumerable(Of PPAHierarquiaPlanoConta)

    End Interface
End Namespace
