' Declares insert, lookup by Integer ID and full listing for TipoDocumentoFinanceiro. Each takes a
' parDataBasePPA argument, and implementers are disposable.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface ITipoDocumentoFinanceiroDao
    Inherits IDisposable
    Function Adicionar(ByVal parTipo As TipoDocumentoFinanceiro, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As TipoDocumentoFinanceiro
    Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of TipoDocumentoFinanceiro)
End Interface
