' Returns the PKID of one TIPOLICITACAOTCE row for a country, state and TCE type code, as read by
' clsSQL.LerValorAsInteger.
Imports [AS].Comum

Public Class clsTipoLicitacaoRepository
    Public Shared Function RetornaIDTipoLicitacaoTCE(ByVal cdPais As Short, ByVal cdUF As Short, ByVal cdTipoLicitacaoTCE As Short) As Integer
        Dim sql As String = ""

        sql = String.Format("SELECT TOP 1 PKID FROM TIPOLICITACAOTCE WHERE CDPAIS = {0} AND CDUF = {1} AND cdTipoLicitacaoTCE = {2} ORDER BY CDUF ", cdPais, cdUF, cdTipoLicitacaoTCE)

        Return clsSQL.LerValorAsInteger(sql)

    End Function
End Class
