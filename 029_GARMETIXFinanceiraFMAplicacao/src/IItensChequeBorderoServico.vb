' Declares a disposable contract with one Adicionar member that takes an
' ItensChequeBorderoViewModel and a parDataBaseMovto handle and returns a Boolean.
Option Strict On
Option Explicit On

Imports VBLibrary

Public Interface IItensChequeBorderoServico

    Inherits IDisposable

    Function Adicionar(ByVal parItem As ItensChequeBorderoViewModel, _
                           ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
