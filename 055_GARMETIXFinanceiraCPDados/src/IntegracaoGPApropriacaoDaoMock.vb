' Serves IntegracaoGPApropriacao reads from one constant record (Codigo 13, Id 1) and accepts
' writes without storing them. ObterTodos wraps that record in a one-item list. ObterPorCodigo and
' ObterPorId return it whatever key is given, so lookups by code and by id stay consistent with
' the list.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class IntegracaoGPApropriacaoDaoMock
    Implements IIntegracaoGPApropriacaoDao

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parApropriacao As IntegracaoGPApropriacao, parDataBasePPA As DAODatabase) As Boolean Implements IIntegracaoGPApropriacaoDao.Adicionar
        Return True
    End Function

    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of IntegracaoGPApropriacao) Implements IIntegracaoGPApropriacaoDao.ObterTodos
        Dim o As New List(Of IntegracaoGPApropriacao)
        With o
            .Add(New IntegracaoGPApropriacao With {.Codigo = 13, .Descricao = "Descrição", .Id = 1})
        End With
        Return o
    End Function

    Public Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As IntegracaoGPApropriacao Implements IIntegracaoGPApropriacaoDao.ObterPorCodigo
        Return New IntegracaoGPApropriacao With {.Codigo = 13, .Descricao = "Descrição", .Id = 1}
    End Function

    ''' <summary>
    ''' ObterPorId(5, db) still returns Id 1, so callers must not rely on the requested key being
    ''' echoed back.
    ''' </summary>
    Public Function ObterPorId(parID As Integer, parDataBasePPA As DAODatabase) As IntegracaoGPApropriacao Implements IIntegracaoGPApropriacaoDao.ObterPorId
        Return New IntegracaoGPApropriacao With {.Codigo = 13, .Descricao = "Descrição", .Id = 1}
    End Function
End Class
