Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Interfaces
    Public Interface IRepositoryPPACC_TCE_Elementos

        ''' <summary>
        ''' Returns every element with no filter; the contract promises no ordering.
        ''' </summary>
        Function GetAll() As IEnumerable(Of PPACC_TCE_Elementos)

        ''' <summary>
        ''' Returns, for each current account, the elements of its latest version not after
        ''' dtReferencia.
        ''' </summary>
        Function GetPorExercicio(dtReferencia As Date) As IEnumerable(Of PPACC_TCE_Elementos)

    End Interface
End Namespace
