' Replaces IConciliacaoExtratoBancarioDao with canned answers and no database. Adicionar and
' Remover report success without storing anything. The four query methods each build the same
' three reconciliation links and ignore their filters and the DAODatabase argument. Each call
' creates new objects, so a caller that changes returned items does not affect later calls.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Has no fields, so removing a link never changes what the query methods return afterwards.
''' </summary>
Public Class ConciliacaoExtratoBancarioDaoMock
    Implements IConciliacaoExtratoBancarioDao

    ''' <summary>
    ''' The protected overload does nothing, so Dispose only suppresses finalization; disposing
    ''' early or twice has no effect on later calls.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ''' <summary>
    ''' Always returns True and stores nothing.
    ''' </summary>
    Public Function Adicionar(parConciliacaoExtratoBancario As ConciliacaoExtratoBancario, parDataBaseMvto As DAODatabase) As Boolean Implements IConciliacaoExtratoBancarioDao.Adicionar
        Return True
    End Function

    ''' <summary>
    ''' Always returns True, even for a link that none of the query methods would return.
    ''' </summary>
    Public Function Remover(parConciliacaoExtratoBancario As ConciliacaoExtratoBancario, parDataBaseMvto As DAODatabase) As Boolean Implements IConciliacaoExtratoBancarioDao.Remover
        Return True
    End Function

    ''' <summary>
    ''' Ignores parId. All three links belong to unit 0, user 1 and statement movement 1. The
    ''' lancamento numbers are 235, 236 and 236, so a caller that groups by NumeroLancamento sees
    ''' two groups, one of size 1 and one of size 2. DataVinculacao is read from the clock
    ''' separately for each link, so the three times can differ slightly.
    ''' </summary>
    Public Function Obter(parId As Integer, parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancario) Implements IConciliacaoExtratoBancarioDao.Obter
        Dim conciliacao01, conciliacao02, conciliacao03 As ConciliacaoExtratoBancario
        conciliacao01 = New ConciliacaoExtratoBancario
        conciliacao01.CodigoUnidadeGestora = 0
        conciliacao01.DataVinculacao = DateTime.Now
        conciliacao01.CodigoUsuario = 1
        conciliacao01.IdMovimentacaoExtrato = 1
        conciliacao01.NumeroLancamento = 235

        conciliacao02 = New ConciliacaoExtratoBancario
        conciliacao02.CodigoUnidadeGestora = 0
        conciliacao02.DataVinculacao = DateTime.Now
        conciliacao02.CodigoUsuario = 1
        conciliacao02.IdMovimentacaoExtrato = 1
        conciliacao02.NumeroLancamento = 236

        conciliacao03 = New ConciliacaoExtratoBancario
        conciliacao03.CodigoUnidadeGestora = 0
        conciliacao03.DataVinculacao = DateTime.Now
        conciliacao03.CodigoUsuario = 1
        conciliacao03.IdMovimentacaoExtrato = 1
        conciliacao03.NumeroLancamento = 236

        Return New List(Of ConciliacaoExtratoBancario) From {
            conciliacao01, conciliacao02, conciliacao03
        }
    End Function

    ''' <summary>
    ''' Ignores parIdMovimentoExtrato and returns the same three links as Obter. All of them have
    ''' IdMovimentacaoExtrato 1, even when another movement is requested.
    ''' </summary>
    Public Function ObterMovimentacaoExtrato(parIdMovimentoExtrato As Integer, parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancario) Implements IConciliacaoExtratoBancarioDao.ObterMovimentacaoExtrato
        Dim conciliacao01, conciliacao02, conciliacao03 As ConciliacaoExtratoBancario
        conciliacao01 = New ConciliacaoExtratoBancario
        conciliacao01.CodigoUnidadeGestora = 0
        conciliacao01.DataVinculacao = DateTime.Now
        conciliacao01.CodigoUsuario = 1
        conciliacao01.IdMovimentacaoExtrato = 1
        conciliacao01.NumeroLancamento = 235

        conciliacao02 = New ConciliacaoExtratoBancario
        conciliacao02.CodigoUnidadeGestora = 0
        conciliacao02.DataVinculacao = DateTime.Now
        conciliacao02.CodigoUsuario = 1
        conciliacao02.IdMovimentacaoExtrato = 1
        conciliacao02.NumeroLancamento = 236

        conciliacao03 = New ConciliacaoExtratoBancario
        conciliacao03.CodigoUnidadeGestora = 0
        conciliacao03.DataVinculacao = DateTime.Now
        conciliacao03.CodigoUsuario = 1
        conciliacao03.IdMovimentacaoExtrato = 1
        conciliacao03.NumeroLancamento = 236

        Return New List(Of ConciliacaoExtratoBancario) From {
            conciliacao01, conciliacao02, conciliacao03
        }
    End Function

    ''' <summary>
    ''' Ignores parNumeroLancamento and parCodigoUnidadeGestora. A request for lancamento 236 still
    ''' receives the 235 link, so callers that trust the filter see three matches rather than two.
    ''' </summary>
    Public Function ObterPorLancamentoSistema(parNumeroLancamento As Integer, parCodigoUnidadeGestora As Short, parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancario) Implements IConciliacaoExtratoBancarioDao.ObterPorLancamentoSistema
        Dim conciliacao01, conciliacao02, conciliacao03 As ConciliacaoExtratoBancario
        conciliacao01 = New ConciliacaoExtratoBancario
        conciliacao01.CodigoUnidadeGestora = 0
        conciliacao01.DataVinculacao = DateTime.Now
        conciliacao01.CodigoUsuario = 1
        conciliacao01.IdMovimentacaoExtrato = 1
        conciliacao01.NumeroLancamento = 235

        conciliacao02 = New ConciliacaoExtratoBancario
        conciliacao02.CodigoUnidadeGestora = 0
        conciliacao02.DataVinculacao = DateTime.Now
        conciliacao02.CodigoUsuario = 1
        conciliacao02.IdMovimentacaoExtrato = 1
        conciliacao02.NumeroLancamento = 236

        conciliacao03 = New ConciliacaoExtratoBancario
        conciliacao03.CodigoUnidadeGestora = 0
        conciliacao03.DataVinculacao = DateTime.Now
        conciliacao03.CodigoUsuario = 1
        conciliacao03.IdMovimentacaoExtrato = 1
        conciliacao03.NumeroLancamento = 236

        Return New List(Of ConciliacaoExtratoBancario) From {
            conciliacao01, conciliacao02, conciliacao03
        }
    End Function

    ''' <summary>
    ''' Ignores the link passed in and returns the same three fixed links.
    ''' </summary>
    Public Function ObterTodosVinculos(parConciliacaoExtratoBancario As ConciliacaoExtratoBancario, parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancario) Implements IConciliacaoExtratoBancarioDao.ObterTodosVinculos
        Dim conciliacao01, conciliacao02, conciliacao03 As ConciliacaoExtratoBancario
        conciliacao01 = New ConciliacaoExtratoBancario
        conciliacao01.CodigoUnidadeGestora = 0
        conciliacao01.DataVinculacao = DateTime.Now
        conciliacao01.CodigoUsuario = 1
        conciliacao01.IdMovimentacaoExtrato = 1
        conciliacao01.NumeroLancamento = 235

        conciliacao02 = New ConciliacaoExtratoBancario
        conciliacao02.CodigoUnidadeGestora = 0
        conciliacao02.DataVinculacao = DateTime.Now
        conciliacao02.CodigoUsuario = 1
        conciliacao02.IdMovimentacaoExtrato = 1
        conciliacao02.NumeroLancamento = 236

        conciliacao03 = New ConciliacaoExtratoBancario
        conciliacao03.CodigoUnidadeGestora = 0
        conciliacao03.DataVinculacao = DateTime.Now
        conciliacao03.CodigoUsuario = 1
        conciliacao03.IdMovimentacaoExtrato = 1
        conciliacao03.NumeroLancamento = 236

        Return New List(Of ConciliacaoExtratoBancario) From {
            conciliacao01, conciliacao02, conciliacao03
        }
    End Function
End Class
