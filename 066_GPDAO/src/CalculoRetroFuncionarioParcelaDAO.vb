' Reads and deletes the installments of CALCULO_RETRO_FUNCIONARIO_PARCELAS, keyed by the id of
' their payment record. It also totals pending installments for a termination. That query joins
' calculation to payment to installments for one matrícula and contract.
Imports GP.Dominio
Imports SULibrary

Public Class CalculoRetroFuncionarioParcelaDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    ''' <summary>
    ''' Removes every installment of the payment in one statement, whatever their number. It affects
    ''' no rows when there are none.
    ''' </summary>
    Public Sub Excluir(idCalculoRetroFuncionarioPagto As Integer)
        Dim sql As String = String.Format("
DELETE FROM CALCULO_RETRO_FUNCIONARIO_PARCELAS
WHERE IdCalculoRetroFuncionarioPagto = {0}", idCalculoRetroFuncionarioPagto)
        MyBase.Excluir(sql)
    End Sub

    Public Function Obter(idCalculoRetroFuncionarioPagto As Integer) As List(Of CalculoRetroFuncionarioParcelasModel)
        Try
            Dim sql As String = String.Format("
SELECT
    Id,
    IdCalculoRetroFuncionarioPagto,
    Parcela,
    Competencia,
    Valor
FROM CALCULO_RETRO_FUNCIONARIO_PARCELAS
WHERE IdCalculoRetroFuncionarioPagto = {0}", idCalculoRetroFuncionarioPagto)
            ' Yields an empty list, not Nothing, when the payment has no installments.
            Return supEnumeraSQL(Of CalculoRetroFuncionarioParcelasModel)(sql, 512, Conexao).ToList
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function ObterInformacoesParaRescisao(matricula As Integer, contrato As Integer, competenciaRescisao As Date) As List(Of CalculoRetroFuncionarioRescisaoDTO)
        Try
            ' Only installments whose Competencia is strictly after the termination date are
            ' summed. An installment in the same competency as the date passed is excluded. The
            ' date is written as yyyy-MM-dd, so the literal does not depend on the current
            ' culture. The result has one row per VerbaTotalizadoraExercicioAtual, holding the sum
            ' of its installment values.
            Dim sql As String = String.Format("
SELECT
	CRFP.VerbaTotalizadoraExercicioAtual,
	SUM(CRFPP.VALOR) AS Valor
FROM CALCULO_RETRO_FUNCIONARIO CRF
  INNER JOIN CALCULO_RETRO_FUNCIONARIO_PAGTO CRFP ON CRFP.IdCalculoRetroFuncionario = CRF.id
  INNER JOIN CALCULO_RETRO_FUNCIONARIO_PARCELAS CRFPP ON CRFPP.IdCalculoRetroFuncionarioPagto = CRFP.Id
WHERE cdMatricula = {0}
  AND sqContrato = {1}
  AND CRFPP.Competencia > '{2}'
GROUP BY CRFP.VerbaTotalizadoraExercicioAtual
", matricula, contrato, competenciaRescisao.ToString("yyyy-MM-dd"))

            Return supEnumeraSQL(Of CalculoRetroFuncionarioRescisaoDTO)(sql, 512, Conexao).ToList
        Catch
            Throw
        End Try
    End Function

End Class
