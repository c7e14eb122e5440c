' Read access to NATUREZA rows, either all of them or those for one year.
Namespace Interfaces
    Public Interface IRepositoryNATUREZA

        Function GetAll() As IEnumerable(Of POCOEntities.NATUREZA)
        ''' <summary>
        ''' Takes the year as a Short, while NATUREZA.Exercicio is an Integer.
        ''' </summary>
        Function getByVigencia(ByVal parExercicio As Short) As IEnumerable(Of POCOEntities.NATUREZA)

        'INFO:ModelGeratorAddPublicMethod
    End Interface
End Namespace
