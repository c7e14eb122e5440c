' Declares read access to MovimentoCC_TCE rows, filtered by year, month and movement type, by
' whether an account has any movement, and by a permitted UG list and a single UG code.
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Comum


Namespace Global.Torravo.Financeira.Contabilidade.Repositorios.CPE.Interfaces
    Public Interface IRepositoryMovimentoCC_TCE
        ''' <summary>
        ''' Adds a cdContaCorrenteTCE argument that narrows the result to a single TCE current
        ''' account.
        ''' </summary>
        Function GetAllByDtMesTipoMovimentoMovimento(ByVal parExercicio As Integer, ByVal dtMesMovimento As Integer, ByVal tipoMovimento As enuTipoMovimento, ByVal parSomenteContaComMovimento As Boolean, ByVal cdContaCorrenteTCE As Integer, ByVal parUGsComPermissaoImportacao As List(Of Short), ByVal parCdUG As Short) As IEnumerable(Of POCOEntities.MovimentoCC_TCE)
        ''' <summary>
        ''' Takes the same filters as the method above but no current-account code, so it covers
        ''' every account that the other filters allow.
        ''' </summary>
        Function GetAllByDtMesMovimentoValidacao(ByVal parExercicio As Integer, ByVal dtMesMovimento As Integer, ByVal tipoMovimento As enuTipoMovimento, ByVal parSomenteContaComMovimento As Boolean, ByVal parUGsComPermissaoImportacao As List(Of Short), ByVal parCdUG As Short) As IEnumerable(Of POCOEntities.MovimentoCC_TCE)
    End Interface
End Namespace
