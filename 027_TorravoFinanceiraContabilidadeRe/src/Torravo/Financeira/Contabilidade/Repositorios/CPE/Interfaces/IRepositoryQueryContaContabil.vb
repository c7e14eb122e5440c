' Declares unfiltered read access to QueryContaContabil rows through a single GetAll.
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Namespace Global.Torravo.Financeira.Contabilidade.Repositorios.CPE.Interfaces
    Public Interface IRepositoryQueryContaContabil
        Function GetAll() As IEnumerable(Of POCOEntities.QueryContaContabil)
    End Interface
End Namespace
