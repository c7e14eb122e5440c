' Forwards two current-account movement queries for the TCE to the MovimentoCC_TCE member of the
' CPE context, passing every argument through unchanged. Both queries read _CPEContext, which only
' SetContext fills, so SetContext must have run before either query is called.
Imports Torravo.Financeira.Comum

Namespace Global.Torravo.Financeira.Contabilidade.Repositorios.CPE
    ''' <summary>
    ''' Reads current-account movement totals through the CPE context's MovimentoCC_TCE
    ''' repository, as the PPA repositories do through IPPAContext.
    ''' </summary>
    Public Class RepositoryMovimentoCC_TCE : Inherits Repository(Of POCOEntities.MovimentoCC_TCE)
        Implements Interfaces.IRepositoryMovimentoCC_TCE

        ''' <summary>
        ''' Typed view of the context that the query methods read; it stays Nothing until SetContext
        ''' assigns it.
        ''' </summary>
        Protected _CPEContext As ICPEContext

        Public Sub New(ByVal parContext As IDbContext)
            MyBase.New(parContext)
        End Sub

        Protected Overrides Sub SetContext(ByVal parContext As IDbContext)
            ' The IDbContext is converted to ICPEContext at run time, so a context that does not
            ' implement ICPEContext makes this assignment throw InvalidCastException.
            _CPEContext = parContext
        End Sub

        Public Function GetAllByDtMesTipoMovimentoMovimento(ByVal parExercicio As Integer, ByVal dtMesMovimento As Integer, ByVal tipoMovimento As enuTipoMovimento, ByVal parSomenteContaComMovimento As Boolean, ByVal cdContaCorrenteTCE As Integer, ByVal parUGsComPermissaoImportacao As List(Of Short), ByVal parCdUG As Short) As IEnumerable(Of POCOEntities.MovimentoCC_TCE) Implements Interfaces.IRepositoryMovimentoCC_TCE.GetAllByDtMesTipoMovimentoMovimento
            ' The filtering by exercise, month, movement type, account, units and unit code is
            ' done entirely by the context's repository; this method adds no logic of its own.
            Return _CPEContext.MovimentoCC_TCE.GetAllByDtMesTipoMovimentoMovimento(parExercicio, dtMesMovimento, tipoMovimento, parSomenteContaComMovimento, cdContaCorrenteTCE, parUGsComPermissaoImportacao, parCdUG)
        End Function

        Public Function GetAllByDtMesMovimentoValidacao(ByVal parExercicio As Integer, ByVal dtMesMovimento As Integer, ByVal tipoMovimento As enuTipoMovimento, ByVal parSomenteContaComMovimento As Boolean, ByVal parUGsComPermissaoImportacao As List(Of Short), ByVal parCdUG As Short) As IEnumerable(Of POCOEntities.MovimentoCC_TCE) Implements Interfaces.IRepositoryMovimentoCC_TCE.GetAllByDtMesMovimentoValidacao
            ' This is the same delegation as the query above, except that it does not filter by
            ' current-account code.
            Return _CPEContext.MovimentoCC_TCE.GetAllByDtMesMovimentoValidacao(parExercicio, dtMesMovimento, tipoMovimento, parSomenteContaComMovimento, parUGsComPermissaoImportacao, parCdUG)
        End Function

    End Class
End Namespace
