Namespace Global.Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.Interfaces
    Public Interface IRepositoryConjuntoDeInfComplementares

        ''' <summary>
        ''' The sets with their base codes, whatever the fiscal year.
        ''' </summary>
        Function GetAll() As IEnumerable(Of POCOEntities.ConjuntoDeInfComplementares)

        ''' <summary>
        ''' The sets in force in parExercicio, their codes adjusted to the items of that year.
        ''' </summary>
        Function ObterTodosPorExercicio(ByVal parExercicio As Integer) As IEnumerable(Of POCOEntities.ConjuntoDeInfComplementares)

    End Interface
End Namespace
