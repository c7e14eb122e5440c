' Handles the individual movements of an imported bank statement in MOVIMENTACAO_EXTRATO_BANCARIO.
' Each movement is tied to its header through ID_EXTRATO_BANCARIO and carries a SITUACAO value.
' Reads go through supEnumeraSQL and writes through supExecutaSQL, using SQL text formatted from
' entity values and the caller's DAODatabase. AtualizarSituacao changes only SITUACAO on an
' existing row; this class writes the other columns only in Adicionar.
#Region " Imports "

Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports System.Linq

#End Region

Public Class MovimentacaoExtratoBancarioDao
    Implements IMovimentacaoExtratoBancarioDao

#Region " Implementação da interface "

    ''' <summary>
    ''' Empty overridable cleanup hook; Dispose calls it with True and then suppresses finalization.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)

    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)

        GC.SuppressFinalize(Me)

    End Sub

    ''' <summary>
    ''' Returns the movements of one statement, oldest first by DATA_MOVIMENTACAO.
    ''' </summary>
    Public Function ObterMovimentacaoExtratoBancario(parIdExtratoBancario As Integer, parTodos As Boolean, parDataBaseMvto As VBLibrary.DAODatabase) As ICollection(Of MovimentacaoExtratoBancario) Implements IMovimentacaoExtratoBancarioDao.ObterMovimentacaoExtratoBancario

        Dim vSQL As AutoStringBuilder

        vSQL = "  SELECT *"
        vSQL &= " FROM dbo.MOVIMENTACAO_EXTRATO_BANCARIO  "
        vSQL &= String.Format(" WHERE ID_EXTRATO_BANCARIO = {0}", parIdExtratoBancario)

        ' With parTodos False, only rows whose SITUACAO is 0 are returned; with True, every
        ' movement of the statement is returned.
        If Not parTodos Then

            vSQL &= " AND SITUACAO = 0 "

        End If
        vSQL &= "  ORDER BY DATA_MOVIMENTACAO ASC"

        Return SULibrary.modSUSQL.supEnumeraSQL(Of MovimentacaoExtratoBancario)(
                vSQL _
                , 512, parDataBaseMvto).ToList
    End Function

    Public Function Obter(parId As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As MovimentacaoExtratoBancario Implements IMovimentacaoExtratoBancarioDao.Obter
        ' Returns Nothing when no movement has that id.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of MovimentacaoExtratoBancario)(
                                                "  SELECT *" &
                                                " FROM dbo.MOVIMENTACAO_EXTRATO_BANCARIO  " &
                                                String.Format(" WHERE ID = {0}", parId) _
                                                , 512, parDataBaseMvto).FirstOrDefault()
    End Function

    Public Function Adicionar(parMovimentacaoExtrato As MovimentacaoExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IMovimentacaoExtratoBancarioDao.Adicionar
        ' ID is not in the column list. Descricao and Tipo's ToString text are quoted through
        ' toSqlComString, and the date and amount go through their own formatters.
        ' NumeroMovimentacao, IdExtratoBancario and Situacao are written in their default text
        ' form.
        Return SULibrary.modSUSQL.supExecutaSQL(" INSERT INTO MOVIMENTACAO_EXTRATO_BANCARIO (" &
                                                     " DESCRICAO, TIPO, NUMERO_MOVIMENTACAO, DATA_MOVIMENTACAO, VALOR_MOVIMENTACAO, ID_EXTRATO_BANCARIO, SITUACAO" &
                                                     " ) VALUES (" &
                                                     String.Format("{0},", SQLStringExtensions.toSqlComString(parMovimentacaoExtrato.Descricao)) &
                                                     String.Format("{0},", SQLStringExtensions.toSqlComString(parMovimentacaoExtrato.Tipo.ToString())) &
                                                     String.Format("{0},", parMovimentacaoExtrato.NumeroMovimentacao) &
                                                     String.Format("{0},", SQLStringExtensions.toSqlComData(parMovimentacaoExtrato.DataMovimentacao)) &
                                                     String.Format("{0},", SQLStringExtensions.toSqlComDecimal(parMovimentacaoExtrato.ValorMovimentacao)) &
                                                     String.Format("{0},", parMovimentacaoExtrato.IdExtratoBancario) &
                                                     String.Format("{0})", parMovimentacaoExtrato.Situacao),
                                                512, parDataBaseMvto)
    End Function

    Public Function Remover(parMovimentacaoExtrato As MovimentacaoExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IMovimentacaoExtratoBancarioDao.Remover
        ' Removes one movement by Id and returns supExecutaSQL's result.
        Return SULibrary.modSUSQL.supExecutaSQL("DELETE FROM MOVIMENTACAO_EXTRATO_BANCARIO " &
                                                String.Format(" WHERE ID = {0}", parMovimentacaoExtrato.Id),
                                                512, parDataBaseMvto)
    End Function

    ''' <summary>
    ''' Writes the object's current Situacao to the row with its Id, so Situacao must be set on the
    ''' object before the call.
    ''' </summary>
    Public Function AtualizarSituacao(parMovimentacaoExtrato As MovimentacaoExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IMovimentacaoExtratoBancarioDao.AtualizarSituacao
        Return SULibrary.modSUSQL.supExecutaSQL("UPDATE MOVIMENTACAO_EXTRATO_BANCARIO " &
           String.Format(" SET SITUACAO = {0}", parMovimentacaoExtrato.Situacao) &
           String.Format(" WHERE ID = {0}", parMovimentacaoExtrato.Id),
          512, parDataBaseMvto)
    End Function

#End Region

End Class
