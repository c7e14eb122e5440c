' Declares disposable storage of IntegracaoGPApropriacao records, with lookup by either of two
' integer keys.
Imports GARMETIX.Financeira.CP.Dominio
Imports System.Collections.Generic
Imports VBLibrary

Public Interface IIntegracaoGPApropriacaoDao

    Inherits IDisposable

    Function Adicionar(ByVal parApropriacao As IntegracaoGPApropriacao, ByVal parDataBasePPA As DAODatabase) As Boolean

    Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of IntegracaoGPApropriacao)

    ''' <summary>
    ''' ObterPorCodigo and ObterPorId search different keys even though both take an Integer, so
    ''' passing one value to the other method selects the wrong record.
    ''' </summary>
    Function ObterPorCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As IntegracaoGPApropriacao

    Function ObterPorId(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As IntegracaoGPApropriacao

End Interface
