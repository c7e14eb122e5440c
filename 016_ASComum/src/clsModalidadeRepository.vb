' Returns the pkid of the modalidade_tce row for a country, state and code. The code string goes
' through clsSQL.StringToSQL before it is embedded in the query.
Imports SULibrary

Public Class clsModalidadeRepository

    Public Shared Function RetornaIdModalidadeTce(cdPais As Short, cdUF As Short, cdModalidadeTCE As String) As Integer

        Return clsSQL.LerValorAsInteger(String.Format("Select pkid from modalidade_tce where cd_pais = {0} and cd_uf = {1} and cd_modalidade_Tce = {2} ", cdPais, cdUF, clsSQL.StringToSQL(cdModalidadeTCE, False)))

    End Function

End Class
