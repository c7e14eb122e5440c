' Reads and deletes PeriodoConcessaoSemRemun rows of a contract. Obter returns the first row whose
' dtInicioConcessao equals the given date, or Nothing. Excluir removes every row with the given
' period number through the base class's Excluir.
Imports GP.Dominio
Imports VBLibrary
Imports VBLibrary.Aspects
Imports SULibrary

Public Class PeriodoConcessaoSemRemunDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function Obter(matricula As Integer, contrato As Integer, dtInicioConcessao As Date) As PeriodoConcessaoSemRemunModel
        Dim sql = String.Format("
SELECT
    UId,
    CdMatricula,
    sqContrato,
    dtInicioPeriodo,
    nrPeriodo,
    dtInicioConcessao,
    dtInicio,
    dtFim,
    nrDias,
    cdAfastamento,
    cdAfastamentoOrigemInterr,
    IdMovtoAtoLegalInt,
    IdMovtoAtoLegalConc
FROM PeriodoConcessaoSemRemun
WHERE CdMatricula = {0}
  AND SqContrato = {1}
  AND dtInicioConcessao = '{2}'
", matricula, contrato, dtInicioConcessao.ToSql())

        Return supEnumeraSQL(Of PeriodoConcessaoSemRemunModel)(sql, 512, Me.Conexao).FirstOrDefault
    End Function

    Public Sub Excluir(matricula As Integer, contrato As Integer, nrPeriodo As Integer)
        Dim sql = String.Format("
DELETE FROM PeriodoConcessaoSemRemun
WHERE CdMatricula = {0}
  AND SqContrato = {1}
  AND nrPeriodo = '{2}'
", matricula, contrato, nrPeriodo)
        ' The base Excluir runs the built DELETE text, which removes every row matching the period
        ' number, not just one.
        MyBase.Excluir(sql)
    End Sub
End Class
