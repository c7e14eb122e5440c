' Finds cdTipoFerias of the PeriodoAquisicao whose dtInicioPeriodo to dtFimPeriodo range contains
' a date, and writes nrDiasSaldoSemRemuner for a numbered period.
Imports VBLibrary
Imports VBLibrary.Aspects

Public Class PeriodoAquisicaoDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterTipoFerias(matricula As Integer, contrato As Integer, dataInicioConcessao As Date) As Integer
        Dim sql = String.Format("
SELECT
    cdTipoFerias
FROM PeriodoAquisicao
WHERE CdMatricula = {0}
  AND SqContrato = {1}
  AND '{2}' BETWEEN dtInicioPeriodo AND dtFimPeriodo", matricula, contrato, dataInicioConcessao.ToSql())

        Dim rsTipoFerias As DAORecordset = Conexao.ConsultarSql(sql)
        Try
            ' BETWEEN includes both ends; when no period contains the date the result is 0.
            If (Not rsTipoFerias.EOF) Then
                Return rsTipoFerias("cdTipoFerias").Value
            Else
                Return 0
            End If
        Finally
            rsTipoFerias.FecharRecordSet()
        End Try
    End Function

    Public Sub AtualizarDiasSaldoSemRemuneracao(matricula As Integer, contrato As Integer, periodo As Integer, diasSaldoSemRemuneracao As Integer)
        ' The new value is format argument {0}, placed in SET, and the key values follow as {1} to
        ' {3}.
        Dim sql = String.Format("
UPDATE PeriodoAquisicao SET 
    nrDiasSaldoSemRemuner = {0}
WHERE cdMatricula = {1}
  And sqContrato = {2}
  And nrPeriodo = {3}", diasSaldoSemRemuneracao, matricula, contrato, periodo)
        funExecutaSQLEx(sql, 512, Conexao)
    End Sub

End Class
