' Looks up the receipt number of one payroll calculation header in FichaFinanceiraHeaderCalculo,
' matched by registration, contract, competence date and calculation type. The query runs on the
' connection given at construction.
Imports GP.Dominio
Imports GP.Dominio.Contracts.DAO
Imports GP.Dominio.DataModels
Imports VBLibrary
Imports SULibrary

Public Class FichaFinanceiraHeaderCalculoDAO
    Private ReadOnly _conexao As DAODatabase

    Public Sub New(conexao As DAODatabase)
        Me._conexao = conexao
    End Sub

    Public Function ObterNumeroDoRecibo(
            matricula As String,
            contrato As Integer,
            competencia As Date,
            tipoCalculo As TipoCalculoModel) As Integer?

        Try
            ' The registration text is parsed as a Long with invariant culture. A non-numeric or
            ' overflowing value therefore throws before any query runs. The competence date is
            ' written as a #MM/dd/yyyy# literal, so only its date part is matched.
            Dim sql As String = $"
SELECT nrReciboPagto 
FROM FichaFinanceiraHeaderCalculo
WHERE cdMatricula = {Long.Parse(matricula, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture)}
  AND sqContrato = {contrato}
  AND dtCompetencia = #{competencia.ToString("MM/dd/yyyy")}#
  AND tpCalculo = {tipoCalculo.CdTipoCalculo}"

            Dim fhc = supEnumeraSQL(Of FichaFinanceiraHeaderCalculoModel)(sql, 0, _conexao)?.FirstOrDefault()

            ' Returns Nothing when no row matches. When several rows match, only the first one's
            ' number is returned.
            Return fhc?.nrReciboPagto
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
