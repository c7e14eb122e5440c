Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dados
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' The contract of ItemEmpenhoServico, as its members implement it.
''' </summary>
Public Interface IItemEmpenhoServico
    Inherits IDisposable

    Function Adicionar(parItem As ItemEmpenhoViewModel, parDataBaseMovto As DAODatabase) As Boolean

End Interface
