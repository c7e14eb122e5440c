' Serves IntegracaoGPApropriacaoContaContabil data from constants. Adicionar and RemoverTodos
' report success without storing or deleting anything, and every read returns records whose four
' fields are all 1. Because nothing is stored, an add followed by ObterTodos still yields only the
' single fixed record, and RemoverTodos does not empty it.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class IntegracaoGPApropriacaoContaContabilDaoMock
    Implements IIntegracaoGPApropriacaoContaContabilDao

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parApropriacaoContaContabil As IntegracaoGPApropriacaoContaContabil, parDataBaseMovto As DAODatabase) As Boolean Implements IIntegracaoGPApropriacaoContaContabilDao.Adicionar
        Return True
    End Function

    ''' <summary>
    ''' Returns the fixed record even when the unit or id asked for differ: Obter(7, 42, db) gives
    ''' CodigoUnidadeGestora 1 and IdApropriacao 1.
    ''' </summary>
    Public Function Obter(parCodigoUnidadeGestora As Integer, parIdApropriacao As Integer, parDataBaseMovto As DAODatabase) As IntegracaoGPApropriacaoContaContabil Implements IIntegracaoGPApropriacaoContaContabilDao.Obter
        Return New IntegracaoGPApropriacaoContaContabil With {.CodigoContaContabilPassivo = 1, .CodigoContaContabilVPD = 1, .CodigoUnidadeGestora = 1, .IdApropriacao = 1}
    End Function

    Public Function ObterTodos(parDataBaseMovto As DAODatabase) As ICollection(Of IntegracaoGPApropriacaoContaContabil) Implements IIntegracaoGPApropriacaoContaContabilDao.ObterTodos
        Return New List(Of IntegracaoGPApropriacaoContaContabil) From {New IntegracaoGPApropriacaoContaContabil With {.CodigoContaContabilPassivo = 1, .CodigoContaContabilVPD = 1, .CodigoUnidadeGestora = 1, .IdApropriacao = 1}}
    End Function

    Public Function RemoverTodos(parDataBaseMovto As DAODatabase) As Boolean Implements IIntegracaoGPApropriacaoContaContabilDao.RemoverTodos
        Return True
    End Function

    ''' <summary>
    ''' Same one-element list as ObterTodos. It is built afresh on each call, so adding to a
    ''' returned list leaves later results unchanged.
    ''' </summary>
    Public Function ObterTodosTelaParametros(parDataBaseMovto As DAODatabase) As ICollection(Of IntegracaoGPApropriacaoContaContabil) Implements IIntegracaoGPApropriacaoContaContabilDao.ObterTodosTelaParametros
        Return New List(Of IntegracaoGPApropriacaoContaContabil) From {New IntegracaoGPApropriacaoContaContabil With {.CodigoContaContabilPassivo = 1, .CodigoContaContabilVPD = 1, .CodigoUnidadeGestora = 1, .IdApropriacao = 1}}
    End Function
End Class
