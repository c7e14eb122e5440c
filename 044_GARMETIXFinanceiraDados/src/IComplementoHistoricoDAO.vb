' Declares data access for ComplementoHistorico records, each identified by a Short UG code plus
' an Integer number. Reads, existence checks, insert, update and removal all use that same key
' against the given database.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IComplementoHistoricoDAO
    Inherits IDisposable

    Function ObterComplemento(parcdUnidadeGestora As Short, parnrComplemento As Integer, parDataBaseMovto As DAODatabase) As ComplementoHistorico

    ''' <summary>
    ''' Returns a Boolean so a caller can choose between Adicionar and Atualizar without loading the
    ''' record.
    ''' </summary>
    Function ExisteComplemento(parcdUnidadeGestora As Short, parnrComplemento As Integer, parDataBaseMovto As DAODatabase) As Boolean

    Function Adicionar(parComplemento As ComplementoHistorico, parDataBaseMovto As DAODatabase) As Boolean

    Function Atualizar(parComplemento As ComplementoHistorico, parDataBaseMovto As DAODatabase) As Boolean

    Function Remover(parcdUnidadeGestora As Short, parnrComplemento As Integer, parDataBaseMovto As DAODatabase) As Boolean

End Interface
