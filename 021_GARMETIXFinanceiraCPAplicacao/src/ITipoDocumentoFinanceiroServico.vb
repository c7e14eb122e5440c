' Declares a disposable service for financial-document types that adds one, fetches one by ID or
' lists all, with each call taking the database to use.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Entidade
Imports System.Collections.Generic
Imports VBLibrary

Public Interface ITipoDocumentoFinanceiroServico
    Inherits IDisposable

    Function Adicionar(parTipo As TipoDocumentoFinanceiroViewModel, parDataBasePPA As DAODatabase) As Boolean
    Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As TipoDocumentoFinanceiroViewModel
    Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of TipoDocumentoFinanceiroViewModel)

End Interface
