' Contract with a single insert of a cheque bordereau item into the movement database.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IItensChequeBorderoDao
    Inherits IDisposable

#Region "Métodos"

    Function Adicionar(ByVal parItem As ItensChequeBordero, ByVal parDataBaseMovto As DAODatabase) As Boolean

#End Region

End Interface
