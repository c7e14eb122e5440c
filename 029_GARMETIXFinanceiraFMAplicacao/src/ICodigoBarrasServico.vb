' Declares a disposable contract that maps a parCodigoBarras string plus an eDocumento type to a
' CodigoBarrasViewModel, or checks it, returning a Boolean with a message through ByRef
' parMensagem. Neither member takes a database handle.
Option Strict On
Option Explicit On

Imports GARMETIX.Financeira.FM.Dominio

Public Interface ICodigoBarrasServico

    Inherits IDisposable

    Function Obter(ByVal parCodigoBarras As String, ByVal parTipoDocumento As eDocumento) As CodigoBarrasViewModel

    Function Validar(ByVal parCodigoBarras As String, ByVal parTipoDocumento As eDocumento, ByRef parMensagem As String) As Boolean

End Interface
