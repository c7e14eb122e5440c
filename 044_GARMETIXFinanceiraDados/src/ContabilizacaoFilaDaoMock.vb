' Implements the accounting-queue data-access interface with fixed, in-memory answers instead of
' database queries. The filter, user, date and DAODatabase arguments are ignored, except that
' ObterStatusContabilizacaoPendenteUsuario chooses its result from the user code. The two list
' methods return the same fifteen numbers from 1916868 to 1916883, with 1916873 absent. In one
' list most entries are in error, and in the other every entry is pending. Adicionar and Atualizar
' return a copy of the last entry of both lists. Each call builds new instances, so callers may
' change the results freely.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ContabilizacaoFilaDaoMock
    Implements IContabilizacaoFilaDao

    ''' <summary>
    ''' Gives the same entry for any id: number 1916868 with status Erro. This matches the first
    ''' item of ObterPorFiltros.
    ''' </summary>
    Public Function ObterPorId(id As Integer, db As DAODatabase) As ContabilizacaoFila Implements IContabilizacaoFilaDao.ObterPorId
        Return New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916868, "texto", 17, 2018, 1000)
    End Function

    ''' <summary>
    ''' Both filter objects are ignored, so any filter combination yields the same fifteen entries:
    ''' twelve Erro, two Ignorado (1916871 and 1916876) and one Pendente (1916883). Only that final
    ''' entry has 3 as its first constructor argument, where the others have 0. This lets a caller
    ''' exercise paths for several statuses in one call.
    ''' </summary>
    Public Function ObterPorFiltros(filtroPrincipal As FiltroPrincipal, filtroSecundario As FiltroSecundario, db As DAODatabase) As ICollection(Of ContabilizacaoFila) Implements IContabilizacaoFilaDao.ObterPorFiltros
        Return New List(Of ContabilizacaoFila) From {
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916868, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916869, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916870, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Ignorado, 1916871, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916872, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916874, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916875, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Ignorado, 1916876, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916877, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916878, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916879, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916880, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916881, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Erro, 1916882, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(3, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916883, "texto", 17, 2018, 1000)}
    End Function

    ''' <summary>
    ''' The incoming obj is discarded. The result is always the Pendente entry 1916883 with first
    ''' argument 3, the same as the last item of both lists.
    ''' </summary>
    Public Function Adicionar(obj As ContabilizacaoFila, db As DAODatabase) As ContabilizacaoFila Implements IContabilizacaoFilaDao.Adicionar
        Return New ContabilizacaoFila(3, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916883, "texto", 17, 2018, 1000)    'Mockado;
    End Function

    ''' <summary>
    ''' Returns the same fixed Pendente entry as Adicionar rather than obj, so updated fields are
    ''' not reflected back to the caller.
    ''' </summary>
    Public Function Atualizar(obj As ContabilizacaoFila, db As DAODatabase) As ContabilizacaoFila Implements IContabilizacaoFilaDao.Atualizar
        Return New ContabilizacaoFila(3, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916883, "texto", 17, 2018, 1000)     'Mockado
    End Function

    ''' <summary>
    ''' Reports success without touching any data, and RemoverPorNrLancamento below does the same
    ''' for any launch number and unit.
    ''' </summary>
    Public Function Remover(id As Integer, db As DAODatabase) As Boolean Implements IContabilizacaoFilaDao.Remover
        Return True
    End Function

    Public Function RemoverPorNrLancamento(nrLancamento As Integer, cdUnidadeGestora As Integer, db As DAODatabase) As Boolean Implements IContabilizacaoFilaDao.RemoverPorNrLancamento
        Return True
    End Function

    ''' <summary>
    ''' Answers True for any unit and date. Code that checks this before proceeding will therefore
    ''' always take its pending-work branch, even though ObterStatusContabilizacaoPendenteUsuario
    ''' can report other states.
    ''' </summary>
    Public Function UgPossuiContabilizacaoPendente(ug As Short, dataLimite As Date, db As DAODatabase) As Boolean Implements IContabilizacaoFilaDao.UgPossuiContabilizacaoPendente
        Return True
    End Function

    ''' <summary>
    ''' Ignores all five selection arguments, including consolidado and the listaUg string, and
    ''' returns fifteen entries. These have the same numbers as ObterPorFiltros, but every status is
    ''' Pendente, so a caller iterating "units with pending work" gets a non-empty, uniform list.
    ''' </summary>
    Public Function ObterUgsComContabilizacaoPendente(consolidado As Boolean, listaUg As String, dataLimite As Date, dbMovimento As String, db As DAODatabase) As ICollection(Of ContabilizacaoFila) Implements IContabilizacaoFilaDao.ObterUgsComContabilizacaoPendente
        Return New List(Of ContabilizacaoFila) From {
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916868, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916869, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916870, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916871, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916872, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916874, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916875, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916876, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916877, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916878, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916879, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916880, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916881, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(0, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916882, "texto", 17, 2018, 1000),
           New ContabilizacaoFila(3, New DateTime(2019, 2, 21), New DateTime(2018, 12, 15), New DateTime(9999, 12, 31), StatusContabilizacaoEnum.Pendente, 1916883, "texto", 17, 2018, 1000)}
    End Function

    ''' <summary>
    ''' SuppressFinalize tells the garbage collector to skip finalization for this instance. No
    ''' finalizer is declared in this class, and there are no resources to release.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' This is the only method here whose result depends on an argument. Neither the exercise nor
    ''' the database is consulted. For example, parUsuario 2 returns Erro and parUsuario 4 returns
    ''' NaoContabilizar.
    ''' </summary>
    Public Function ObterStatusContabilizacaoPendenteUsuario(parUsuario As Short, parExercicio As Short, parDataBasePPA As DAODatabase) As StatusContabilizacaoEnum Implements IContabilizacaoFilaDao.ObterStatusContabilizacaoPendenteUsuario
        Select Case parUsuario
            Case 0
                Return StatusContabilizacaoEnum.Pendente
            Case 1
                Return StatusContabilizacaoEnum.Processado
            Case 2
                Return StatusContabilizacaoEnum.Erro
            Case 3
                Return StatusContabilizacaoEnum.Ignorado
            Case 4
                Return StatusContabilizacaoEnum.NaoContabilizar
            ' Any code outside 0 to 4, such as 7 or a negative value, falls through to the raw
            ' value 9. CType converts it without checking that a named enum member has that value,
            ' and the caller receives whichever member, if any, carries it.
            Case Else
                Return CType(9, StatusContabilizacaoEnum)
        End Select
    End Function

End Class
