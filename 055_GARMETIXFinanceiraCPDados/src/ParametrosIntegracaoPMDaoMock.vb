' Supplies one ParametrosIntegracaoPM and reports success for adds and updates without keeping
' them.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ParametrosIntegracaoPMDaoMock
    Implements IParametrosIntegracaoPMDAO

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parParametro As ParametrosIntegracaoPM, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPMDAO.Adicionar
        Return True
    End Function

    Public Function Atualizar(parParametro As ParametrosIntegracaoPM, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPMDAO.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Builds the object on each call with Id 1, Caminho "Teste" and Integracao set to
    ''' StatusIntegracao.Integrado. Callers therefore always see status Integrado, whatever was
    ''' passed to Atualizar, because saved parameters are never read back.
    ''' </summary>
    Public Function Obter(parDatabaseCPC As DAODatabase) As ParametrosIntegracaoPM Implements IParametrosIntegracaoPMDAO.Obter
        Dim o As New ParametrosIntegracaoPM
        o.Id = 1
        o.Caminho = "Teste"
        o.Integracao = StatusIntegracao.Integrado
        Return o
    End Function
End Class
