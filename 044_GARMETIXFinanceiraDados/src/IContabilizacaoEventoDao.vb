' Declares data access for ContabilizacaoEvento records by id and by the id of their queue entry,
' plus add, update and remove.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IContabilizacaoEventoDao
    Inherits IDisposable

    Function ObterPorId(id As Integer, db As DAODatabase) As ContabilizacaoEvento
    Function ObterPorIdContabilizacaoFila(id As Integer, db As DAODatabase) As ICollection(Of ContabilizacaoEvento)

    ''' <summary>
    ''' Adicionar and Atualizar return a ContabilizacaoEvento rather than a Boolean, so callers
    ''' should continue with the returned object.
    ''' </summary>
    Function Adicionar(obj As ContabilizacaoEvento, db As DAODatabase) As ContabilizacaoEvento
    Function Atualizar(obj As ContabilizacaoEvento, db As DAODatabase) As ContabilizacaoEvento

    Function Remover(id As Integer, db As DAODatabase) As Boolean

End Interface
