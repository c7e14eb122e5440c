' Reads and updates PeriodoConcessao rows of a contract, found by period number, by exact
' concession dates or by overlap with a date range. Lookups return a model or Nothing. The updates
' set or clear the interruption fields of every row with the period number.
Imports GP.Dominio
Imports VBLibrary
Imports VBLibrary.Aspects
Imports SULibrary

Public Class PeriodoConcessaoDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function Obter(matricula As Integer, contrato As Integer, nrPeriodo As Integer) As PeriodoConcessaoModel
        Dim sql = String.Format("
SELECT
    DtInterrupcao,
    dtInicioConcessao,
    dtFimConcessao
FROM PeriodoConcessao
WHERE cdMatricula = {0}
  AND sqContrato = {1}
  AND nrPeriodo = {2}
ORDER BY DtInterrupcao, dtInicioConcessao, dtFimConcessao
", matricula, contrato, nrPeriodo)

        ' The ascending sort places the latest DtInterrupcao last, and SQL Server sorts NULL
        ' first, so LastOrDefault prefers a row with an interruption; start and end dates break
        ' ties.
        Return supEnumeraSQL(Of PeriodoConcessaoModel)(sql, 512, Me.Conexao).LastOrDefault
    End Function

    Public Function ObterInformacoesConcessaoFerias(matricula As Integer, contrato As Integer, dataInicioConcessao As Date, dataFimConcessao As Date,
                                                    Optional afastamentosConcomitantes As Boolean = False) As PeriodoConcessaoModel
        ' The base condition keeps concessions that overlap the requested range: start on or
        ' before dataFimConcessao and end on or after dataInicioConcessao. The text is left with
        ' two parentheses open.
        Dim sql = String.Format("
SELECT
    dtInicioConcessao,
    dtFimConcessao,
    inPagarComoAdto
FROM PeriodoConcessao
WHERE CdMatricula = {0}
  AND SqContrato = {1}
  AND ((DtInicioConcessao <= '{2}' AND DtFimConcessao >= '{3}'", matricula, contrato, dataFimConcessao.ToSql, dataInicioConcessao.ToSql)

        ' With concurrent absences, the first test applies only where inTransitarIntegMesInicio is
        ' not -1. Rows where it is -1 are tested against a window from day 1 of
        ' DtInicioConcessao's month lasting nrDiasFeriasConcedidas days; a start on day 15 with 30
        ' days granted gives days 1 to 30.
        If afastamentosConcomitantes Then
            sql &= String.Format("
       AND inTransitarIntegMesInicio <> -1)
        OR (DATEADD(D, -(DAY(DtInicioConcessao)-1), DtInicioConcessao) <= '{0}' AND 
            DATEADD(D, nrDiasFeriasConcedidas-1, DATEADD(D, -(DAY(DtInicioConcessao)-1), DtInicioConcessao)) >= '{1}' AND 
            inTransitarIntegMesInicio = -1", dataFimConcessao.ToSql(), dataInicioConcessao.ToSql())
        End If

        ' Closes both open parentheses, so it must follow the optional clause; the ORDER BY makes
        ' FirstOrDefault return the earliest concession.
        sql &= "))
ORDER BY DtInicioConcessao"

        Return supEnumeraSQL(Of PeriodoConcessaoModel)(sql, 512, Me.Conexao).FirstOrDefault
    End Function

    Public Function PossuiDoisPeriodosDeFeriasEInterrupcaoEstaNoPrimeiroPeriodo(matricula As Integer, contrato As Integer, dataInterrupcao As Date) As Boolean
        ' True when a concession flagged inTemDoisPeriodos = -1 spans the interruption date, both
        ' ends inclusive.
        Dim sql = String.Format("
SELECT TOP 1 1
FROM PeriodoConcessao
WHERE cdMatricula = {0}
  AND sqContrato = {1}
  AND DtInicioConcessao <= '{2}'
  AND DtFimConcessao >= '{3}'
  AND inTemDoisPeriodos = -1", matricula, contrato, dataInterrupcao.ToSql, dataInterrupcao.ToSql)

        Dim rsPeriodoConcessao As DAORecordset = Me.Conexao.ConsultarSql(sql)
        Try
            Return Not rsPeriodoConcessao.EOF
        Finally
            rsPeriodoConcessao.FecharRecordSet()
        End Try
    End Function

    Public Function Obter(matricula As Integer, contrato As Integer, dataInicioConcessao As Date, dataFimConcessao As Date) As PeriodoConcessaoModel
        Dim sql = String.Format("
SELECT
	UId,
	NrPeriodo,
	dtInicioConcessao,
	dtInicioPeriodo
FROM PeriodoConcessao
WHERE CdMatricula = {0}
  AND SqContrato = {1}
  AND DtInicioConcessao = '{2}'
  AND DtFimConcessao = '{3}'", matricula, contrato, dataInicioConcessao.ToSql(), dataFimConcessao.ToSql())

        Return supEnumeraSQL(Of PeriodoConcessaoModel)(sql, 512, Me.Conexao).FirstOrDefault
    End Function

    Public Sub LimparInterrupcao(matricula As Integer, contrato As Integer, periodo As Integer)
        Dim sql = String.Format("
UPDATE PeriodoConcessao SET 
    dtInterrupcao = NULL, 
    dsMotivoInterrupcao = NULL
WHERE cdMatricula = {0}
  AND sqContrato = {1}
  AND nrPeriodo = {2}", matricula, contrato, periodo)

        funExecutaSQLEx(sql, 512, Conexao)
    End Sub

    Public Sub InformarInterrupcaoDeFerias(matricula As Integer, contrato As Integer, periodo As Integer, dtInterrupcao As Date, motivo As String)
        ' Doubling single quotes keeps a motive such as it's inside the SQL literal, written as
        ' it''s.
        Dim sql = String.Format("
UPDATE PeriodoConcessao SET 
    dtInterrupcao = '{0}', 
    dsMotivoInterrupcao = '{1}'
WHERE cdMatricula = {2}
  AND sqContrato = {3}
  AND nrPeriodo = {4}", dtInterrupcao.ToSql(), Replace(motivo, "'", "''"), matricula, contrato, periodo)

        funExecutaSQLEx(sql, 512, Conexao)
    End Sub

End Class
