' Declares insert and full listing for TipoMeioTransporte, each given its own database argument.
' Implementers are disposable.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface ITipoMeioTransporteDao
    Inherits IDisposable

    Function Adicionar(ByVal parTipo As TipoMeioTransporte, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function ObterTodos(ByVal db As DAODatabase) As ICollection(Of TipoMeioTransporte)

End Interface
