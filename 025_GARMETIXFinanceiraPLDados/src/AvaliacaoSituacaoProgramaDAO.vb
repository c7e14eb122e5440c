' Stores the situation recorded for a program on an evaluation date in
' AVALIACAO_SITUACAO_PROGRAMA, keyed by ID. Unlike AVALIACAO_PROGRAMA, these rows have no
' indicator column, so a situation belongs to the program and date as a whole. Writes concatenate
' values into SQL for supExecutaSQL. Reads load rows with supEnumeraSQL and pick the latest date
' in memory. DeletarSituacaoSemAvaliacao links the two tables by removing situations whose date no
' longer has any evaluation.
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports System.Data.Common
Public Class AvaliacaoSituacaoProgramaDAO
    Implements IAvaliacaoSituacaoProgramaDAO

    ''' <summary>
    ''' Holds no resources of its own; overriding classes can add cleanup, which is reached through
    ''' the public Dispose.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IAvaliacaoSituacaoProgramaDAO.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Inserts a situation row and leaves ID to the database. situacao is concatenated with no
    ''' formatting helper, so its text form must already be valid inside the SQL statement.
    ''' </summary>
    Public Function Adicionar(obj As PL.Dominio.AvaliacaoSituacaoPrograma, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAvaliacaoSituacaoProgramaDAO.Adicionar
        Return supExecutaSQL(
            "INSERT INTO AVALIACAO_SITUACAO_PROGRAMA" _
            & "(" _
            & "   EXERCICIO" _
            & " , PROGRAMA" _
            & " , DATA_AVALIACAO" _
            & " , SITUACAO" _
            & ")" _
            & " VALUES " _
            & "(" _
            & "   " & obj.exercicio _
            & " , " & obj.programa _
            & " , " & obj.dataAvaliacao.fugAjustaConsultaSQLComData _
            & " , " & obj.situacao _
            & ")", 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Rewrites the exercise, program, date and situation of the row whose ID is obj.Id.
    ''' </summary>
    Public Function Atualizar(obj As PL.Dominio.AvaliacaoSituacaoPrograma, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAvaliacaoSituacaoProgramaDAO.Atualizar
        Return supExecutaSQL(
            "UPDATE AVALIACAO_SITUACAO_PROGRAMA " _
            & "  SET" _
            & "   EXERCICIO = " & obj.exercicio _
            & " , PROGRAMA = " & obj.programa _
            & " , DATA_AVALIACAO = " & obj.dataAvaliacao.fugAjustaConsultaSQLComData _
            & " , SITUACAO = " & obj.situacao _
            & " WHERE ID = " & obj.Id, 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Deletes a single situation by ID without checking for evaluations on the same date.
    ''' </summary>
    Public Function Remover(id As Int32, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAvaliacaoSituacaoProgramaDAO.Remover
        Return supExecutaSQL("DELETE FROM AVALIACAO_SITUACAO_PROGRAMA " _
                & " WHERE ID = " & id, 512, parDataBasePPA)
    End Function

    Public Function ObterporID(parid As Integer, parDataBasePPA As VBLibrary.DAODatabase) As PL.Dominio.AvaliacaoSituacaoPrograma Implements IAvaliacaoSituacaoProgramaDAO.ObterporID
        Return supEnumeraSQL(Of PL.Dominio.AvaliacaoSituacaoPrograma)("SELECT * " _
            & " FROM AVALIACAO_SITUACAO_PROGRAMA" _
            & " WHERE ID = " & parid, 512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Returns the situation in force at parData. It loads every row of the program and exercise
    ''' dated on or before parData, then sorts newest first in memory. With rows at dates D1 &lt; D2
    ''' and parData between them, the D1 row is returned; Nothing comes back when every row is later
    ''' than parData.
    ''' </summary>
    Public Function Obter(parExercicio As Int16, parData As DateTime, parPrograma As Integer, parDataBasePPA As VBLibrary.DAODatabase) As PL.Dominio.AvaliacaoSituacaoPrograma Implements IAvaliacaoSituacaoProgramaDAO.Obter
        Dim vAvaliacaoSituacao As New List(Of PL.Dominio.AvaliacaoSituacaoPrograma)

        vAvaliacaoSituacao = supEnumeraSQL(Of PL.Dominio.AvaliacaoSituacaoPrograma)("SELECT * " _
                                                    & " FROM AVALIACAO_SITUACAO_PROGRAMA" _
                                                    & " WHERE PROGRAMA = " & parPrograma _
                                                    & "   AND EXERCICIO = " & parExercicio _
                                                    & "   AND DATA_AVALIACAO <= " & parData.fugAjustaConsultaSQLComData, 512, parDataBasePPA).ToList

        ' OrderByDescending is stable, so among rows sharing the latest date the one supEnumeraSQL
        ' listed first wins. The query has no ORDER BY, so that order is not fixed by the query.
        Return vAvaliacaoSituacao.OrderByDescending(Function(a) a.dataAvaliacao).FirstOrDefault
    End Function

    ''' <summary>
    ''' Uses the same selection as Obter but with no date bound, so it returns the whole row with
    ''' the most recent evaluation date for the program in that exercise, or Nothing when there is
    ''' none.
    ''' </summary>
    Public Function ObterUltimaDataAvaliacao(parExercicio As Int16, parPrograma As Integer, parDataBasePPA As VBLibrary.DAODatabase) As PL.Dominio.AvaliacaoSituacaoPrograma Implements IAvaliacaoSituacaoProgramaDAO.ObterUltimaDataAvaliacao
        Dim vAvaliacaoSituacao As New List(Of PL.Dominio.AvaliacaoSituacaoPrograma)

        vAvaliacaoSituacao = supEnumeraSQL(Of PL.Dominio.AvaliacaoSituacaoPrograma)("SELECT * " _
                                    & " FROM AVALIACAO_SITUACAO_PROGRAMA" _
                                    & " WHERE PROGRAMA = " & parPrograma _
                                    & "   AND EXERCICIO = " & parExercicio, 512, parDataBasePPA).ToList

        Return vAvaliacaoSituacao.OrderByDescending(Function(a) a.dataAvaliacao).FirstOrDefault
    End Function

    ''' <summary>
    ''' Removes each situation for which AVALIACAO_PROGRAMA has no row with the same exercise,
    ''' program and evaluation date. A situation survives as long as any indicator still has an
    ''' evaluation on that date. The statement has no other filter, so it covers the whole table.
    ''' </summary>
    Public Function DeletarSituacaoSemAvaliacao(parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAvaliacaoSituacaoProgramaDAO.DeletarSituacaoSemAvaliacao
        Return supExecutaSQL(
                " DELETE AVALIACAO_SITUACAO_PROGRAMA" _
                & " WHERE NOT EXISTS (SELECT 1 " _
                & "                     FROM AVALIACAO_PROGRAMA AP" _
                & "                    WHERE AP.EXERCICIO = AVALIACAO_SITUACAO_PROGRAMA.EXERCICIO" _
                & "                      AND AP.PROGRAMA = AVALIACAO_SITUACAO_PROGRAMA.PROGRAMA" _
                & "                      AND AP.DATA_AVALIACAO = AVALIACAO_SITUACAO_PROGRAMA.DATA_AVALIACAO)", 512, parDataBasePPA)
    End Function


End Class
