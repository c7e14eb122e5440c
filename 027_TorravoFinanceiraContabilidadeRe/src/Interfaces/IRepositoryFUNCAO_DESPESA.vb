' Read-only access to FUNCAO_DESPESA rows, with no filter.
Namespace Interfaces
    Public Interface IRepositoryFUNCAO_DESPESA

        Function GetAll() As IEnumerable(Of POCOEntities.FUNCAO_DESPESA)


        'INFO:ModelGeratorAddPublicMethod
    End Interface
End Namespace
