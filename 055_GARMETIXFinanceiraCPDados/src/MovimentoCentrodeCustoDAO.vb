' Reads MovimentoCentroCusto rows by building SQL text from the caller's keys and mapping the
' result through supEnumeraSQL into MovimentoCentrodeCusto objects, keeping only the first match.
' Each query runs on the DAODatabase the caller passes in, so the caller picks the connection and
' the class keeps no state of its own.
Imports System.Collections.Generic
Imports System.Linq
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class MovimentoCentrodeCustoDAO
    Implements IMovimentoCentrodeCustoDao

    ''' <summary>
    ''' Releases nothing, since the class has no fields; it only tells the garbage collector to skip
    ''' finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterPorEmpenho(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parNrEmpenho As String, paridEmpenho As Short, db As DAODatabase) As MovimentoCentrodeCusto Implements IMovimentoCentrodeCustoDao.ObterPorEmpenho
        Dim sSQL As String

        ' Unit and year are numbers appended as they are, while the empenho number is a string and
        ' goes through the FormatacaoStrings helper first; if several rows share unit, year and
        ' empenho, the call below keeps only the first one the query returns.
        sSQL = " SELECT * FROM MovimentoCentroCusto" _
             & " WHERE cdUnidadeGestora = " & parcdUnidadeGestora _
             & "   AND dtAnoEmissao = " & pardtAnoEmissao _
             & "   AND nrEmpenho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parNrEmpenho)

        ' FirstOrDefault gives the first mapped row, or the type's default when no row matches,
        ' instead of throwing.
        Return supEnumeraSQL(Of MovimentoCentrodeCusto)(sSQL, 512, db).FirstOrDefault()
    End Function

    Public Function ObterPorSequencia(parcdUnidadeGestora As Short, parNrSequencia As Integer, db As DAODatabase) As MovimentoCentrodeCusto Implements IMovimentoCentrodeCustoDao.ObterPorSequencia
        Dim sSQL As String

        ' Only the nrSequencia column is selected, so no other column of the matching row reaches
        ' the mapped object.
        sSQL = " SELECT nrSequencia FROM MovimentoCentroCusto" _
             & " WHERE cdUnidadeGestora = " & parcdUnidadeGestora _
             & "   AND nrSequencia = " & parNrSequencia

        Return supEnumeraSQL(Of MovimentoCentrodeCusto)(sSQL, 512, db).FirstOrDefault()
    End Function

    Public Function ObterTodos(db As DAODatabase) As ICollection(Of MovimentoCentrodeCusto) Implements IMovimentoCentrodeCustoDao.ObterTodos
    End Function

    Public Function Adicionar(parMovimentoCentrodeCusto As MovimentoCentrodeCusto, db As DAODatabase) As Boolean Implements IMovimentoCentrodeCustoDao.Adicionar
    End Function

    Public Function Atualizar(parMovimentoCentrodeCusto As MovimentoCentrodeCusto, db As DAODatabase) As Boolean Implements IMovimentoCentrodeCustoDao.Atualizar
    End Function

    Public Function Excluir(parMovimentoCentrodeCusto As MovimentoCentrodeCusto, db As DAODatabase) As Boolean Implements IMovimentoCentrodeCustoDao.Excluir
    End Function
End Class
