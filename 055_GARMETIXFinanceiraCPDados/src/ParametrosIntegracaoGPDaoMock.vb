' Returns one fixed ParametrosIntegracaoGP and accepts adds, updates and version increments
' without storing anything. Since IncrementarVersao changes nothing, Obter keeps returning
' nrVersao 0 after any number of increments.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class ParametrosIntegracaoGPDaoMock
    Implements IParametrosIntegracaoGPDAO

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parParametro As ParametrosIntegracaoGP, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoGPDAO.Adicionar
        Return True
    End Function

    Public Function Atualizar(parParametro As ParametrosIntegracaoGP, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoGPDAO.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Declared Private, so it is reachable only through IParametrosIntegracaoGPDAO. A caller
    ''' holding the concrete mock type cannot call Obter directly and must cast to the interface.
    ''' </summary>
    Private Function IParametrosIntegracaoGPDAO_Obter(parDatabaseCPC As DAODatabase) As ParametrosIntegracaoGP Implements IParametrosIntegracaoGPDAO.Obter
        Return New ParametrosIntegracaoGP With {.idFormaAtualizacao = 1, .idFormaEmissaoDoctoExtra = 1, .idFormaGeracaoDoctoExtra = 1, .nrVersao = 0, .dsCaminho = "C:\", .idIntegracao = 1}
    End Function

    Public Function IncrementarVersao(parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoGPDAO.IncrementarVersao
        Return True
    End Function
End Class
