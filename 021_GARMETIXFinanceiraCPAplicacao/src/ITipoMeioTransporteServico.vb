' Declares a disposable service for transport-mode types that adds or lists them using a database
' passed as parDataBaseCPI.
Imports GARMETIX.Financeira.Aplicacao
Imports System.Collections.Generic
Imports VBLibrary

Public Interface ITipoMeioTransporteServico
    Inherits IDisposable

    Function Adicionar(parTipo As TipoMeioTransporteViewModel, parDataBaseCPI As DAODatabase) As Boolean
    Function ObterTodos(parDataBaseCPI As DAODatabase) As ICollection(Of TipoMeioTransporteViewModel)

End Interface
