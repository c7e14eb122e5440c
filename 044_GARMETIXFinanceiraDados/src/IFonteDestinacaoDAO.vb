Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por FonteDestinacaoDAO.
''' </summary>
Public Interface IFonteDestinacaoDAO
    Inherits IDisposable

    Function ObterPorID(parID As Integer, parDataBasePA As DAODatabase) As FonteDestinacao

End Interface
