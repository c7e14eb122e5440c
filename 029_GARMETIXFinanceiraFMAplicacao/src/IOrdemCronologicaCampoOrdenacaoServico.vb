' Disposable contract for the sort fields of a chronological order, shaped like the
' criterion-field service: single access by Int32 id and group access by the parent order id.
Imports VBLibrary
Imports System
Imports System.Collections.Generic

Public Interface IOrdemCronologicaCampoOrdenacaoServico
    Inherits IDisposable

    Function Obter(ByVal parId As Int32, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaCampoOrdenacaoViewModel
    Function ObterTodos(ByVal parIdOrdemCronologica As Int32, ByVal parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaCampoOrdenacaoViewModel)
    ''' <summary>
    ''' The save members return the view model rather than a Boolean, whereas both removal members
    ''' report only success as a Boolean.
    ''' </summary>
    Function Adicionar(ByVal parOrdemCronologicaCampoOrdenacaoViewModel As OrdemCronologicaCampoOrdenacaoViewModel, ByVal parDatabasePPA As DAODatabase) As OrdemCronologicaCampoOrdenacaoViewModel
    Function Atualizar(ByVal parOrdemCronologicaCampoOrdenacaoViewModel As OrdemCronologicaCampoOrdenacaoViewModel, ByVal parDatabasePPA As DAODatabase) As OrdemCronologicaCampoOrdenacaoViewModel
    Function Remover(ByVal parId As Int32, ByVal parDatabasePPA As DAODatabase) As Boolean
    Function RemoverTodos(ByVal parIdOrdemCronologica As Int32, ByVal parDatabasePPA As DAODatabase) As Boolean
End Interface
