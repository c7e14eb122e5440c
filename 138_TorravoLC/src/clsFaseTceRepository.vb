' Returns the FASE_TCE pkid for a country, state and phase code; the two numeric codes are
' formatted straight into the SQL, and the phase code goes through clsSQL.StringToSQL.
Imports [AS].Comum

Public Class clsFaseTceRepository

    Public Shared Function RetornarId(codigoPais As Short, codigoUf As Short, codigoFase As String) As Integer

        Return clsSQL.LerValorAsInteger(String.Format("Select pkid from FASE_TCE where cd_pais = {0} and cd_uf = {1} and CD_FASE_TCE = {2} ",
                                                      codigoPais, codigoUf, clsSQL.StringToSQL(codigoFase, False)))

    End Function


End Class
