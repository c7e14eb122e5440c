''' <summary>
''' Reads federative-unit (UF) data from the UnidadeFederacao table through clsSQL, either single
''' values by abbreviation or the full list.
''' </summary>
Public Class clsUnidadeFederacaoRepository

    Public Class clsUF
        Public Property CODIGO_PAIS As Short
        Public Property CODIGO_UF As Short
        Public Property SIGLA_UF As String
    End Class

    Public Shared Function RetornaIdUF(sgUF As String) As Integer
        ' TOP 1 with ORDER BY returns the lowest ID when the same abbreviation appears in more
        ' than one row.
        Return clsSQL.LerValorAsInteger($"SELECT TOP 1 ID FROM UNIDADEFEDERACAO WHERE sgUF = {clsSQL.StringToSQL(sgUF, False)} ORDER BY ID")
    End Function

    Public Shared Function RetornaCodigoUF(cdPais As Short, sgUF As String) As Short
        Return clsSQL.LerValorAsShort($"SELECT TOP 1 cdUf FROM UnidadeFederacao WHERE cdPais = {cdPais} AND sgUF = {clsSQL.StringToSQL(sgUF, False)} ORDER BY cdUF ")
    End Function

    Public Shared Function RetornaListaUF() As List(Of clsUF)
        ' The column aliases match clsUF's property names, and DISTINCT drops repeated
        ' country/code/abbreviation rows.
        Return clsSQL.EnumeraSql(Of clsUF)("SELECT DISTINCT cdPais as CODIGO_PAIS, cdUF as CODIGO_UF, sgUF as SIGLA_UF  FROM UnidadeFederacao"). _
            ToList()
    End Function

End Class
