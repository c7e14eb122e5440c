' Loads one INSS benefit species by code, with its code and description, through the BaseDAO
' connection; FirstOrDefault returns Nothing when no row matches.
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class TipoEspecieBeneficioInssDAO : Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function Obter(tipoEpecieBeneficioInss As Integer) As GP.Dominio.TipoEspecieBeneficioInssModel
        Return supEnumeraSQL(Of GP.Dominio.TipoEspecieBeneficioInssModel)(
$"
SELECT
    cdEspecieBeneficioINSS,
    dsEspecieBeneficioINSS
FROM TipoEspecieBeneficioINSS
WHERE cdEspecieBeneficioINSS = {tipoEpecieBeneficioInss}
", 512, Conexao).FirstOrDefault
    End Function

End Class
