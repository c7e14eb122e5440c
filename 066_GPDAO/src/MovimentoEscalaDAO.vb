' Returns the MovimentoEscala row whose dtInicio to dtFim range contains the date, both ends
' inclusive, or Nothing. The inner join to Escala drops rows whose cdEscala has no Escala row.
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary

Public Class MovimentoEscalaDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function Obter(matricula As Integer, contrato As Integer, data As Date) As MovimentoEscalaModel
        Dim sql = String.Format("
SELECT 
    ME.CdMatricula,
    ME.SqContrato,
    ME.DtInicio,
    ME.DtFim,
    ME.CdEscala
FROM MovimentoEscala ME
  INNER JOIN Escala E ON E.cdEscala = ME.cdEscala
WHERE ME.cdMatricula = {0}
  AND ME.sqContrato = {1}
  AND '{2}' BETWEEN ME.dtInicio AND ME.dtFim", matricula, contrato, data.ToSql)

        Return supEnumeraSQL(Of MovimentoEscalaModel)(sql, 512, Me.Conexao).FirstOrDefault()
    End Function

End Class
