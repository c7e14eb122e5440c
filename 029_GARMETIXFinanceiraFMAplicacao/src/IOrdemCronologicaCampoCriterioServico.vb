' Disposable contract for criterion-field records of a chronological order, reached one at a time
' through their own Int32 id or as a group through the parent order id in ObterTodos and
' RemoverTodos.
Imports VBLibrary
Imports System
Imports System.Collections.Generic

Public Interface IOrdemCronologicaCampoCriterioServico
    Inherits IDisposable

    Function Obter(ByVal parId As Int32, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaCampoCriterioViewModel
    Function ObterTodos(ByVal parIdOrdemCronologica As Int32, ByVal parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaCampoCriterioViewModel)
    ''' <summary>
    ''' Adicionar and Atualizar hand back a view model instead of a flag, so callers read the
    ''' outcome from the returned instance.
    ''' </summary>
    Function Adicionar(ByVal parOrdemCronologicaCAmpoCriterioViewModel As OrdemCronologicaCampoCriterioViewModel, ByVal parDatabasePPA As DAODatabase) As OrdemCronologicaCampoCriterioViewModel
    Function Atualizar(ByVal parOrdemCronologicaCampoCriterioViewModel As OrdemCronologicaCampoCriterioViewModel, ByVal parDatabasePPA As DAODatabase) As OrdemCronologicaCampoCriterioViewModel
    Function Remover(ByVal parId As Int32, ByVal parDatabasePPA As DAODatabase) As Boolean
    Function RemoverTodos(ByVal parIdOrdemCronologica As Int32, ByVal parDatabasePPA As DAODatabase) As Boolean
End Interface
