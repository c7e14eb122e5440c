' Read-only access to SUBFUNCAO_DESPESA rows, with no filter.
Namespace Interfaces
    Public Interface IRepositorySUBFUNCAO_DESPESA

        Function GetAll() As IEnumerable(Of POCOEntities.SUBFUNCAO_DESPESA)


        'INFO:ModelGeratorAddPublicMethod
    End Interface
End Namespace
