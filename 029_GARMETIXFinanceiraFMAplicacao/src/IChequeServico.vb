' Declares a disposable contract that returns ChequeViewModel data from a parDataBasePPA handle,
' either by a Short code in Obter or with no key at all in Consultar.
Option Strict On
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.FM.Dominio

Public Interface IChequeServico

    Inherits IDisposable

    Function Obter(ByVal parCodigo As Short, ByVal parDataBasePPA As DAODatabase) As ChequeViewModel

    Function Consultar(ByVal parDataBasePPA As DAODatabase) As ChequeViewModel

End Interface
