Imports Torravo.Financeira.Comum

Namespace Global.Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios
    ''' <summary>
    ''' Reads the sets of complementary information through the MSC context's
    ''' ConjuntoDeInfComplementares repository, as the PPA repositories do through IPPAContext.
    ''' </summary>
    Public Class RepositoryConjuntoDeInfComplementares : Inherits Repository(Of POCOEntities.ConjuntoDeInfComplementares)
        Implements Interfaces.IRepositoryConjuntoDeInfComplementares

        Protected _MSCContext As IMSCContext

        Public Sub New(ByVal parContext As IDbContext)
            MyBase.New(parContext)
        End Sub

        Protected Overrides Sub SetContext(ByVal parContext As IDbContext)
            ' The assignment casts, so a context that is not an IMSCContext fails here.
            _MSCContext = parContext
        End Sub

        Public Function GetAll() As IEnumerable(Of POCOEntities.ConjuntoDeInfComplementares) Implements Interfaces.IRepositoryConjuntoDeInfComplementares.GetAll
            Return _MSCContext.ConjuntoDeInfComplementares.GetAll()
        End Function

        Public Function ObterTodosPorExercicio(ByVal parExercicio As Integer) As IEnumerable(Of POCOEntities.ConjuntoDeInfComplementares) Implements Interfaces.IRepositoryConjuntoDeInfComplementares.ObterTodosPorExercicio
            Return _MSCContext.ConjuntoDeInfComplementares.ObterTodosPorExercicio(parExercicio)
        End Function

    End Class
End Namespace
