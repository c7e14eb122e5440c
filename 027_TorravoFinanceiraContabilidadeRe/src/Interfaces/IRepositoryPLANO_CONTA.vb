' Read access to PLANO_CONTA rows, either all of them or those for one year.
Namespace Interfaces
    Public Interface IRepositoryPLANO_CONTA

        Function GetAll() As IEnumerable(Of POCOEntities.PLANO_CONTA)
        ''' <summary>
        ''' Takes the year as a Short, like the other getByVigencia methods.
        ''' </summary>
        Function getByVigencia(ByVal parExercicio As Short) As IEnumerable(Of POCOEntities.PLANO_CONTA)

        'INFO:ModelGeratorAddPublicMethod
    End Interface
End Namespace
