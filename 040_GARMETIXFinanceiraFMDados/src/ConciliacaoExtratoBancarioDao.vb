' Reads and writes rows of CONCILIACAO_EXTRATO_BANCARIO. Each row links one bank-statement
' movement (ID_MOVIMENTACAO_EXTRATO_BANCARIO) to a system entry, which is identified by its
' sequence number together with its managing-unit code. Each data method formats entity values
' into SQL text and hands it, with the caller's DAODatabase, to SULibrary.modSUSQL. Writes go
' through supExecutaSQL, whose Boolean is returned as is, and reads go through supEnumeraSQL,
' turned into a list with ToList. The class keeps no state between calls, so the methods can be
' called in any order.
#Region " Imports "

Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports System.Linq

#End Region

Public Class ConciliacaoExtratoBancarioDao
    Implements IConciliacaoExtratoBancarioDao

#Region " Construtores "

#End Region

#Region " Métodos Implementados "

    ''' <summary>
    ''' Overridable hook of the dispose pattern, with no body here, so disposing this class frees
    ''' nothing of its own; a subclass overrides it to release what it holds.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)

    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)

        ' Runs after the cleanup call so that a finalizer added by a subclass will not repeat the
        ' cleanup.
        GC.SuppressFinalize(Me)

    End Sub

    ''' <summary>
    ''' Only the entity's Id is used to pick the row to delete; its other properties are ignored.
    ''' </summary>
    Public Function Remover(parConciliacaoExtratoBancario As ConciliacaoExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IConciliacaoExtratoBancarioDao.Remover
        Return SULibrary.modSUSQL.supExecutaSQL("DELETE FROM CONCILIACAO_EXTRATO_BANCARIO " & _
                                                String.Format(" WHERE ID = {0}", parConciliacaoExtratoBancario.Id),
                                                512, parDataBaseMvto)
    End Function

    ''' <summary>
    ''' ID is left out of the column list, so its value comes from the database side. DT_VINCULACAO
    ''' is stamped with the application's current local date and time rather than any date on the
    ''' entity.
    ''' </summary>
    Public Function Adicionar(parConciliacaoExtratoBancario As ConciliacaoExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IConciliacaoExtratoBancarioDao.Adicionar
        Return SULibrary.modSUSQL.supExecutaSQL(" INSERT INTO CONCILIACAO_EXTRATO_BANCARIO (" &
                                                            " ID_MOVIMENTACAO_EXTRATO_BANCARIO" &
                                                     " , NRSEQUENCIA_MOVIMENTO" &
                                                     " , CDUNIDADEGESTORA_MOVIMENTO" &
                                                     " , CD_USUARIO" &
                                                     " , DT_VINCULACAO " &
                                                     " ) VALUES (" &
                                                     String.Format("{0},", parConciliacaoExtratoBancario.IdMovimentacaoExtrato) &
                                                     String.Format("{0},", parConciliacaoExtratoBancario.NumeroLancamento) &
                                                     String.Format("{0},", parConciliacaoExtratoBancario.CodigoUnidadeGestora) &
                                                     String.Format("{0},", parConciliacaoExtratoBancario.CodigoUsuario) &
                                                     String.Format("{0})", SQLStringExtensions.toSqlComDataHora(Date.Now)),
                                                512, parDataBaseMvto)
    End Function

    Public Function Obter(parId As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As ICollection(Of ConciliacaoExtratoBancario) Implements IConciliacaoExtratoBancarioDao.Obter

        Dim lstrSQL As AutoStringBuilder

        lstrSQL = "  SELECT * " &
                  "   FROM dbo.CONCILIACAO_EXTRATO_BANCARIO "

        ' Zero or a negative id drops the WHERE clause. So Obter(0, db) returns every link in the
        ' table, while Obter(7, db) returns only the row with ID 7, as a one-item list.
        If parId > 0 Then

            lstrSQL &= String.Format(" WHERE ID = {0}", parId)

        End If

        Return SULibrary.modSUSQL.supEnumeraSQL(Of ConciliacaoExtratoBancario)(lstrSQL, 512, parDataBaseMvto).ToList
    End Function

    Public Function ObterMovimentacaoExtrato(parIdMovimentoExtrato As Integer, parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancario) Implements IConciliacaoExtratoBancarioDao.ObterMovimentacaoExtrato

        ' Gives all links of one statement movement in system-sequence order; an id with no links
        ' yields an empty list, not Nothing.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ConciliacaoExtratoBancario)(
                "  SELECT * " &
                "   FROM dbo.CONCILIACAO_EXTRATO_BANCARIO " &
                 String.Format(" WHERE ID_MOVIMENTACAO_EXTRATO_BANCARIO = {0}", parIdMovimentoExtrato) &
                " ORDER BY NRSEQUENCIA_MOVIMENTO" _
                , 512, parDataBaseMvto).ToList

    End Function

    Public Function ObterPorLancamentoSistema(parNumeroLancamento As Integer, parCodigoUnidadeGestora As Short, parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancario) Implements IConciliacaoExtratoBancarioDao.ObterPorLancamentoSistema

        ' Both the sequence number and the unit code must match. ID DESC puts the row with the
        ' highest ID first.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ConciliacaoExtratoBancario)(
                "  SELECT *" &
                "   FROM dbo.CONCILIACAO_EXTRATO_BANCARIO" &
                String.Format(" WHERE NRSEQUENCIA_MOVIMENTO = {0}", parNumeroLancamento) &
                String.Format("   AND CDUNIDADEGESTORA_MOVIMENTO = {0}", parCodigoUnidadeGestora) &
                " ORDER BY ID DESC" _
                , 512, parDataBaseMvto).ToList
    End Function

    ''' <summary>
    ''' Matches rows that share either the entity's system entry (sequence and unit together) or its
    ''' statement movement. With NumeroLancamento 15, CodigoUnidadeGestora 2 and
    ''' IdMovimentacaoExtrato 40, rows (15, 2, 99) and (8, 1, 40) are returned, but (15, 3, 99) is
    ''' not. The parentheses keep the AND inside the first alternative.
    ''' </summary>
    Public Function ObterTodosVinculos(parConciliacaoExtratoBancario As ConciliacaoExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As ICollection(Of ConciliacaoExtratoBancario) Implements IConciliacaoExtratoBancarioDao.ObterTodosVinculos
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ConciliacaoExtratoBancario)(
                "   SELECT *" &
                "  FROM dbo.CONCILIACAO_EXTRATO_BANCARIO" &
                String.Format(" WHERE ( NRSEQUENCIA_MOVIMENTO = {0}", parConciliacaoExtratoBancario.NumeroLancamento) &
                String.Format("         AND CDUNIDADEGESTORA_MOVIMENTO = {0} ) ", parConciliacaoExtratoBancario.CodigoUnidadeGestora) &
                String.Format(" OR ( ID_MOVIMENTACAO_EXTRATO_BANCARIO = {0} ) ", parConciliacaoExtratoBancario.IdMovimentacaoExtrato) &
                " ORDER BY NRSEQUENCIA_MOVIMENTO" _
                , 512, parDataBaseMvto).ToList
    End Function

#End Region

End Class
