' Read-only access to COMPLEMENTOFONTE rows, with no filter.
Namespace Interfaces
    Public Interface IRepositoryCOMPLEMENTOFONTE

        Function GetAll() As IEnumerable(Of POCOEntities.COMPLEMENTOFONTE)

        'INFO:ModelGeratorAddPublicMethod
    End Interface
End Namespace
