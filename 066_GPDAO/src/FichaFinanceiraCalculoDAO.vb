' For one registration and contract, loads the FICHAFINANCEIRACALCULO entries of calculation type
' 10 whose pay item is in category P, or is item 1013 in category F. VERBA is joined to supply the
' category. The rows come back as FichaFinanceiraModel items.
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GP.Dominio
Imports GP.Dominio.DataModels
Public Class FichaFinanceiraCalculoDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterCalculosSalarioRetroativo(matricula As Integer, contrato As Integer) As List(Of FichaFinanceiraModel)
        Try

            Dim consulta As String = $"
SELECT 
    ffc.dtCompetencia,
    ffc.vlMensal,
    ffc.dtPagamento,
    ffc.cdVerba,
    ffc.inRetificacao,
    v.TpCategoria
FROM FICHAFINANCEIRACALCULO ffc
    INNER JOIN VERBA v on v.CdVerba = ffc.cdVerba
WHERE cdMatricula = {matricula}
  AND sqContrato = {contrato}
  AND TpCalculo = 10
  AND (v.TpCategoria = 'P' OR (v.TpCategoria = 'F' AND v.cdVerba = 1013))
"
            Return supEnumeraSQL(Of FichaFinanceiraModel)(consulta, 512, conexao).ToList()
        Catch ex As System.Exception
            Throw
        End Try
    End Function

End Class
