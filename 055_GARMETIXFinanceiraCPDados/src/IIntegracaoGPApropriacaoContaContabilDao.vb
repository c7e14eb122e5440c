' Declares disposable storage of IntegracaoGPApropriacaoContaContabil links on a movement
' database. It covers adding, a keyed lookup, two full reads and a bulk removal.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface IIntegracaoGPApropriacaoContaContabilDao

    Inherits IDisposable

    Function Adicionar(ByVal parApropriacaoContaContabil As IntegracaoGPApropriacaoContaContabil, ByVal parDataBaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' A single link is found by managing unit together with apropriation id.
    ''' </summary>
    Function Obter(ByVal parCodigoUnidadeGestora As Integer, ByVal parIdApropriacao As Integer, ByVal parDataBaseMovto As DAODatabase) As IntegracaoGPApropriacaoContaContabil

    Function ObterTodos(ByVal parDataBaseMovto As DAODatabase) As ICollection(Of IntegracaoGPApropriacaoContaContabil)

    ''' <summary>
    ''' This is a second full read, separate from ObterTodos and meant for the parameters screen, so
    ''' the two may return different shapes or subsets.
    ''' </summary>
    Function ObterTodosTelaParametros(ByVal parDataBaseMovto As DAODatabase) As ICollection(Of IntegracaoGPApropriacaoContaContabil)

    ''' <summary>
    ''' Takes no key, only the database, so nothing in the call narrows which links go.
    ''' </summary>
    Function RemoverTodos(ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
