' Saves and reads payment blocks on commitment settlements in BLOQUEIO_PAGAMENTO_EMPENHO using
' SULibrary's positional-parameter SQL helpers. CAMPOS fixes the column order that the insert
' values follow and that the select reads back. CHAVE_LIQUIDACAO is the four-part settlement key
' shared by the delete and the select. Rows are inserted and removed by settlement, updated by ID,
' and read newest first. Both dates pass through ValorData, so an unset date is stored as null.
Imports GARMETIX.Financeira.FM.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Bloqueios de pagamento das liquidações de empenho, na tabela BLOQUEIO_PAGAMENTO_EMPENHO da
''' base do movimento: uma linha por bloqueio, atualizada quando o pagamento é desbloqueado.
''' </summary>
Public Class BloqueioPagamentoEmpenhoDao
    Implements IBloqueioPagamentoEmpenhoDao

#Region " IDisposable Support "

    ''' <summary>
    ''' This class holds no resources, so Dispose has nothing to release; it exists to satisfy the
    ''' interface's IDisposable contract.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Contains eleven columns, and the VALUES list in Adicionar has one placeholder for each of
    ''' them, in this order. ID is not included, so the insert supplies no ID.
    ''' </summary>
    Private Const CAMPOS As String = "CD_UNIDADE_GESTORA, ANO_EMISSAO, NR_EMPENHO, NR_SEQUENCIA_LIQUIDACAO, Status, DESCRICAO_BLOQUEIO, DESCRICAO_DESBLOQUEIO, CD_USUARIO_BLOQUEIO, CD_USUARIO_DESBLOQUEIO, DT_BLOQUEIO, DT_DESBLOQUEIO"

    ''' <summary>
    ''' The placeholders are positional, so callers must pass the unit, the issue year, the
    ''' commitment number and the settlement sequence in exactly that order.
    ''' </summary>
    Private Const CHAVE_LIQUIDACAO As String = " WHERE CD_UNIDADE_GESTORA = ? AND ANO_EMISSAO = ? AND NR_EMPENHO = ? AND NR_SEQUENCIA_LIQUIDACAO = ?"

    ''' <summary>
    ''' Uma data não informada (Date.MinValue) é gravada como nula.
    ''' </summary>
    Private Shared Function ValorData(parData As Date) As Object
        ' CObj boxes the date so both branches of If have the type Object. For example,
        ' Date.MinValue becomes Nothing, while any other date is passed on as the boxed date.
        Return If(parData = Date.MinValue, Nothing, CObj(parData))
    End Function

    Public Function Adicionar(parBloqueio As BloqueioPagamentoEmpenho, parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioPagamentoEmpenhoDao.Adicionar

        With parBloqueio
            ' Status is converted to Short before it is bound. The eleven arguments must keep the
            ' same order as CAMPOS.
            Return supExecutaSQLParametros("INSERT INTO BLOQUEIO_PAGAMENTO_EMPENHO (" & CAMPOS & ") VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", parDataBaseMovto,
                                           .CodigoUnidadeGestora, .AnoEmissao, .NumeroEmpenho, .NumeroSequenciaLiquidacao, CShort(.Status),
                                           .DescricaoBloqueio, .DescricaoDesbloqueio, .CodigoUsuarioBloqueio, .CodigoUsuarioDesbloqueio,
                                           ValorData(.DataBloqueio), ValorData(.DataDesbloqueio))
        End With

    End Function

    Public Function Atualizar(parBloqueio As BloqueioPagamentoEmpenho, parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioPagamentoEmpenhoDao.Atualizar

        With parBloqueio
            ' Only the status, the descriptions, the users and the dates change here; the
            ' settlement key columns are never rewritten. The row is matched by Id, so parBloqueio
            ' must carry the Id of a row that was previously read.
            Return supExecutaSQLParametros("UPDATE BLOQUEIO_PAGAMENTO_EMPENHO SET Status = ?, DESCRICAO_BLOQUEIO = ?, DESCRICAO_DESBLOQUEIO = ?," &
                                           " CD_USUARIO_BLOQUEIO = ?, CD_USUARIO_DESBLOQUEIO = ?, DT_BLOQUEIO = ?, DT_DESBLOQUEIO = ? WHERE ID = ?", parDataBaseMovto,
                                           CShort(.Status), .DescricaoBloqueio, .DescricaoDesbloqueio, .CodigoUsuarioBloqueio, .CodigoUsuarioDesbloqueio,
                                           ValorData(.DataBloqueio), ValorData(.DataDesbloqueio), .Id)
        End With

    End Function

    Public Function RemoverPorEmpenhoNumeroLiquidacao(parCodigoUnidadeGestora As Short, parAnoEmissao As Short, parNumeroEmpenho As String, parNumeroSequenciaLiquidacao As Integer, parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioPagamentoEmpenhoDao.RemoverPorEmpenhoNumeroLiquidacao

        ' This deletes every block of the settlement, not just one of them.
        Return supExecutaSQLParametros("DELETE FROM BLOQUEIO_PAGAMENTO_EMPENHO" & CHAVE_LIQUIDACAO, parDataBaseMovto,
                                       parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parNumeroSequenciaLiquidacao)

    End Function

    ''' <summary>
    ''' Os bloqueios da liquidação, do mais recente (maior ID) ao mais antigo.
    ''' </summary>
    Public Function ObterTodosPorEmpenhoNumeroLiquidacao(parCodigoUnidadeGestora As Short, parAnoEmissao As Short, parNumeroEmpenho As String, parNumeroSequenciaLiquidacao As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of BloqueioPagamentoEmpenho) Implements IBloqueioPagamentoEmpenhoDao.ObterTodosPorEmpenhoNumeroLiquidacao

        ' ToList materializes the rows, so the caller gets a complete collection; it is empty when
        ' the settlement has no blocks.
        Return supEnumeraSQLParametros(Of BloqueioPagamentoEmpenho)("SELECT ID, " & CAMPOS & " FROM BLOQUEIO_PAGAMENTO_EMPENHO" & CHAVE_LIQUIDACAO & " ORDER BY ID DESC", parDataBaseMovto,
                                                                   parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parNumeroSequenciaLiquidacao).ToList()

    End Function

End Class
