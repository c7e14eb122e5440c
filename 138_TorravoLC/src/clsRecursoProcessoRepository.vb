' Returns the PKID of a TIPO_RECURSO_TCE row found by country, state and type code, with the code
' passed through StringToSQL; TOP 1 keeps a single row when there are duplicates.
Imports [AS].Comum.clsSQL

Public Class clsRecursoProcessoRepository

    Public Shared Function RetornaIdTipoRecursoTce(cdPais As Short, cdUF As Short, cdTipoRecursoTce As String) As Integer

        Return LerValorAsInteger("Select top 1 PKID from TIPO_RECURSO_TCE where cd_pais = " & CShort(cdPais) & " and cd_uf = " & CShort(cdUF) & " and CD_TIPO_RECURSO = " & StringToSQL(cdTipoRecursoTce) & " ")

    End Function

End Class
