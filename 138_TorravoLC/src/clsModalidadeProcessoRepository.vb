' Finds the key of a TCE modality by country, state and the modality's text code, which
' StringToSQL quotes for the query. TOP 1 takes a single match.
Imports [AS].Comum

Public Class clsModalidadeProcessoRepository

    Public Shared Function RetornaIdModalidadeTce(ByVal cdPais As Short,
                                                  ByVal cdUF As Short,
                                                  ByVal cdModalidadeTCE As String) As Integer
        Dim sql As String = String.Format("Select top 1 pkid from modalidade_tce where cd_pais = {0} and cd_uf = {1} and cd_modalidade_Tce = {2} ", cdPais, cdUF, clsSQL.StringToSQL(cdModalidadeTCE, False))
        Return clsSQL.LerValorAsInteger(sql)
    End Function
End Class
