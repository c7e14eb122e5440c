' Read access to FONTEDESTINACAO rows, either all of them or those for one year.
Namespace Interfaces
    Public Interface IRepositoryFONTEDESTINACAO

        Function GetAll() As IEnumerable(Of POCOEntities.FONTEDESTINACAO)
        ''' <summary>
        ''' Takes the year as a Short, which is narrower than the entity's Integer Exercicio.
        ''' </summary>
        Function getByVigencia(ByVal parExercicio As Short) As IEnumerable(Of POCOEntities.FONTEDESTINACAO)


        'INFO:ModelGeratorAddPublicMethod
    End Interface
End Namespace
