' Create, read, update and delete for accounting event records through a caller-supplied database.
' Adicionar and Atualizar return a view model instead of a flag, and events can also be listed by
' their queue id.
Imports VBLibrary

Public Interface IContabilizacaoEventoServico
    Inherits IDisposable

    Function ObterPorId(id As Integer, ByVal db As DAODatabase) As ContabilizacaoEventoViewModel
    Function ObterPorIdContabilizacaoFila(id As Integer, ByVal db As DAODatabase) As ICollection(Of ContabilizacaoEventoViewModel)
    Function Adicionar(obj As ContabilizacaoEventoViewModel, ByVal db As DAODatabase) As ContabilizacaoEventoViewModel
    Function Atualizar(obj As ContabilizacaoEventoViewModel, ByVal db As DAODatabase) As ContabilizacaoEventoViewModel
    Function Remover(id As Integer, ByVal db As DAODatabase) As Boolean

End Interface
