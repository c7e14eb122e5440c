' Implements the event data-access interface with fixed, in-memory results instead of database
' queries, so code that depends on it can run without a connection. Every method ignores its id,
' entity and DAODatabase arguments. Each call builds new objects, so nothing a caller changes
' carries over to the next call, and there is no shared state and no required call order.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ContabilizacaoEventoDaoMock
    Implements IContabilizacaoEventoDao

    ''' <summary>
    ''' The same event comes back for any id, so a lookup never fails and never returns Nothing.
    ''' </summary>
    Public Function ObterPorId(id As Integer, db As DAODatabase) As ContabilizacaoEvento Implements IContabilizacaoEventoDao.ObterPorId
        Return New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Processado, "Processado com êxito!")
    End Function

    ''' <summary>
    ''' Returns fifteen events for any queue id: three Processado, six Erro, three Ignorado and
    ''' three Pendente. Every entry carries the same message text whatever its status, so code that
    ''' counts or filters by status sees a mixed set.
    ''' </summary>
    Public Function ObterPorIdContabilizacaoFila(id As Integer, db As DAODatabase) As ICollection(Of ContabilizacaoEvento) Implements IContabilizacaoEventoDao.ObterPorIdContabilizacaoFila
        Return New List(Of ContabilizacaoEvento) From {
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Processado, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Erro, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Erro, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Ignorado, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Processado, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Pendente, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Erro, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Ignorado, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Erro, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Erro, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Pendente, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Processado, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Ignorado, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Erro, "Processado com êxito!"),
           New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Pendente, "Processado com êxito!")}
    End Function

    ''' <summary>
    ''' The argument is not stored or copied. The returned event has the fixed values below, so a
    ''' caller reading back its own fields will not see them.
    ''' </summary>
    Public Function Adicionar(obj As ContabilizacaoEvento, db As DAODatabase) As ContabilizacaoEvento Implements IContabilizacaoEventoDao.Adicionar
        Return New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Processado, "Processado com êxito!")
    End Function

    ''' <summary>
    ''' Like Adicionar, the result ignores obj and reports the fixed Processado event.
    ''' </summary>
    Public Function Atualizar(obj As ContabilizacaoEvento, db As DAODatabase) As ContabilizacaoEvento Implements IContabilizacaoEventoDao.Atualizar
        Return New ContabilizacaoEvento(3, New DateTime(2019, 2, 21), StatusContabilizacaoEnum.Processado, "Processado com êxito!")
    End Function

    ''' <summary>
    ''' Reports success for any id without removing anything, so a later ObterPorId still returns an
    ''' event.
    ''' </summary>
    Public Function Remover(id As Integer, db As DAODatabase) As Boolean Implements IContabilizacaoEventoDao.Remover
        Return True
    End Function

    ''' <summary>
    ''' No finalizer is declared here, so SuppressFinalize only tells the garbage collector to skip
    ''' finalization for this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
End Class
