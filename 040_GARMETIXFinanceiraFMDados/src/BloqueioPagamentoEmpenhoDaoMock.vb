' Stands in for IBloqueioPagamentoEmpenhoDao without a database. It reports success for every
' write and returns one canned payment block, but only when the commitment number asked for is
' "000001". Every DAODatabase argument is ignored, so no call order or open connection is
' required.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Holds no state, so calls never affect one another; an Adicionar followed by a lookup does not
''' return the added block.
''' </summary>
Public Class BloqueioPagamentoEmpenhoDaoMock
    Implements IBloqueioPagamentoEmpenhoDao

    Sub New()
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Always returns True and stores nothing.
    ''' </summary>
    Public Function Adicionar(parBloqueio As BloqueioPagamentoEmpenho, parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioPagamentoEmpenhoDao.Adicionar
        Return True
    End Function

    Public Function Atualizar(parBloqueio As BloqueioPagamentoEmpenho, parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioPagamentoEmpenhoDao.Atualizar
        Return True
    End Function

    Public Function RemoverPorEmpenhoNumeroLiquidacao(ByVal parCodigoUnidadeGestora As Short, parAnoEmissao As Short, parNumeroEmpenho As String, parNumeroSequenciaLiquidacao As Integer, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioPagamentoEmpenhoDao.RemoverPorEmpenhoNumeroLiquidacao
        Return True
    End Function

    ''' <summary>
    ''' Only parNumeroEmpenho is checked. For "000001" a one-item list comes back; for any other
    ''' number the result is Nothing rather than an empty list, so callers must test for Nothing. A
    ''' Nothing parNumeroEmpenho raises NullReferenceException at Equals.
    ''' </summary>
    Public Function ObterTodosPorEmpenhoNumeroLiquidacao(ByVal parCodigoUnidadeGestora As Short, parAnoEmissao As Short, parNumeroEmpenho As String, parNumeroSequenciaLiquidacao As Integer, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of BloqueioPagamentoEmpenho) Implements IBloqueioPagamentoEmpenhoDao.ObterTodosPorEmpenhoNumeroLiquidacao
        If parNumeroEmpenho.Equals("000001") Then
            Dim LitRegistrosEsperados As IList(Of BloqueioPagamentoEmpenho) = New List(Of BloqueioPagamentoEmpenho)

            ' The record ignores the requested unit, year and sequence and is always the same
            ' AguardandoDesbloqueio block, except DataBloqueio, which takes the clock time of the
            ' call.
            Dim registro As New BloqueioPagamentoEmpenho With {
                    .CodigoUnidadeGestora = 0,
                    .AnoEmissao = 2020,
                    .NumeroEmpenho = "000001",
                    .NumeroSequenciaLiquidacao = 1,
                    .Status = StatusBloqueioPagamento.AguardandoDesbloqueio,
                    .DescricaoBloqueio = "XXXXXXXXXXXXXXXXXXXXXXXXXX",
                    .CodigoUsuarioBloqueio = 1,
                    .CodigoUsuarioDesbloqueio = 0,
                    .DataBloqueio = DateTime.Now,
                    .DataDesbloqueio = Nothing
                }

            LitRegistrosEsperados.Add(registro)
            Return LitRegistrosEsperados
        Else
            Return Nothing
        End If

    End Function
End Class
