' Looks up the id of a TCE event type by country, state and event code.
Imports [AS].Comum

Public Class clsTipoEventoTceRepository

    Public Shared Function RetornaIdTipoEventoTce(cdPais As Short, cdUF As Short, cdTipoEventoTce As String) As Integer

        ' Only the text code goes through StringToSQL; the ORDER BY sorts on a column the WHERE
        ' already fixes.
        Dim sql = String.Format("Select top 1 pkid from TIPO_EVENTO_TCE where cd_pais = {0} and cd_uf = {1} and CD_TIPO_EVENTO_TCE = {2} " _
                                , cdPais, cdUF, clsSQL.StringToSQL(cdTipoEventoTce) _
                                ) _
                                + "ORDER BY CD_TIPO_EVENTO_TCE "

        Return clsSQL.LerValorAsInteger(sql)
    End Function

End Class
