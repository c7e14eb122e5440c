' Reads place names and codes from the MUNICIPIO, BAIRRO, LOGRADOURO and POSICAOLOGRADOURO tables,
' and builds SQL text for pick lists over them. Records are addressed in two ways: by a composite
' of country, state, municipality and local code, or by a single ID column. The Consulta methods
' translate between the two. The MontaSQL methods only return query text for a caller to execute,
' while the others run their query at once through clsSQL or clsQuery. Throughout, a district of 0
' means no district filter.
Imports [AS].Comum

Public Class clsLocalizacaoRepository

    ''' <summary>
    ''' All three parts of the key are matched, so a municipality code from another state or country
    ''' does not match.
    ''' </summary>
    Public Shared Function RecuperaNomeMunicipio(parCdMunicipio As Integer, parCdPais As Integer, parCdUF As Integer) As String

        Dim vSQL = "SELECT NMMUNICIPIO AS NOME_MUNICIPIO "
        vSQL &= "  FROM MUNICIPIO "
        vSQL &= " WHERE CDMUNICIPIO = " & parCdMunicipio
        vSQL &= "   AND CDPAIS = " & parCdPais & " AND CDUF = " & parCdUF

        Return clsSQL.RetornaValorSqlString(vSQL, "NOME_MUNICIPIO")
    End Function

    ''' <summary>
    ''' Composite-key overload: district, municipality, country and state must all match.
    ''' </summary>
    Public Shared Function RecuperaNomeBairro(parCdBairro As Integer, parCdMunicipio As Integer, parCdPais As Short, parCdUF As Short) As String
        Dim vSQL = "SELECT NMBAIRRO As NOME_BAIRRO "
        vSQL &= "  FROM BAIRRO "
        vSQL &= " WHERE CDBAIRRO = " & parCdBairro
        vSQL &= "   And CDMUNICIPIO = " & parCdMunicipio
        vSQL &= "   AND CDPAIS = " & parCdPais & " AND CDUF = " & parCdUF

        Return clsSQL.LerValorAsString(vSQL)
    End Function

    ''' <summary>
    ''' Recupera nome do bairro pelo ID
    ''' </summary>
    Public Shared Function RecuperaNomeBairro(parIdBairro As Integer) As String
        Dim vSQL = "SELECT NMBAIRRO As NOME_BAIRRO "
        vSQL &= "  FROM BAIRRO "
        vSQL &= " WHERE ID = " & parIdBairro

        Return clsSQL.LerValorAsString(vSQL)
    End Function

    Public Shared Function RecuperaNomeLogradouro(parCdLogradouro As Integer, parCdMunicipio As Integer, parCdPais As Short, parCdUF As Short, Optional parCdBairro As Integer = Nothing) As String
        Dim vSQL = "SELECT L.NMLOGRADOURO As NOME_LOGRADOURO "
        vSQL &= "  FROM LOGRADOURO L "
        ' When a district is given, the inner join keeps the street only if POSICAOLOGRADOURO has
        ' a segment of it in that district. With 0, no join is added, and any street with that
        ' code in the municipality matches.
        If parCdBairro <> 0 Then
            vSQL &= "  INNER JOIN POSICAOLOGRADOURO P ON P.CDPAIS = L.CDPAIS "
            vSQL &= "    AND P.CDUF = L.CDUF "
            vSQL &= "    AND P.CDMUNICIPIO = L.CDMUNICIPIO "
            vSQL &= "    AND P.CDBAIRRO = " & parCdBairro
            vSQL &= "    AND P.CDLOGRADOURO = L.CDLOGRADOURO "
        End If
        vSQL &= " WHERE L.CDLOGRADOURO = " & parCdLogradouro
        vSQL &= "   AND L.CDPAIS = " & parCdPais
        vSQL &= "   AND L.CDUF = " & parCdUF
        vSQL &= "   AND L.CDMUNICIPIO = " & parCdMunicipio
        vSQL &= " ORDER BY L.NMLOGRADOURO"

        Return clsSQL.RetornaValorSqlString(vSQL, "NOME_LOGRADOURO")
    End Function

    ''' <summary>
    ''' ID-based overload with no district restriction.
    ''' </summary>
    Public Shared Function RecuperaNomeLogradouro(parIdLogradouro As Integer) As String

        Dim vSQL = "SELECT L.NMLOGRADOURO As NOME_LOGRADOURO "
        vSQL &= "  FROM LOGRADOURO L "
        vSQL &= " WHERE L.ID = " & parIdLogradouro


        Return clsSQL.LerValorAsString(vSQL)
    End Function

    ''' <summary>
    ''' Returns SQL text only. The municipality code comes first and the name second, sorted by
    ''' name.
    ''' </summary>
    Public Shared Function MontaSQLListaMunicipios(parCdPais As Short, parCdUF As Short) As String
        Dim vSQL As String
        vSQL = "SELECT CDMUNICIPIO, NMMUNICIPIO " &
               "  FROM MUNICIPIO " &
               " WHERE CDPAIS = " & parCdPais &
               "   AND CDUF = " & parCdUF &
               " ORDER BY NMMUNICIPIO"

        Return vSQL
    End Function

    ''' <summary>
    ''' Same shape as the municipality list, narrowed to one municipality and sorted by district
    ''' name.
    ''' </summary>
    Public Shared Function MontaSQLListaBairros(parCdPais As Short, parCdUF As Short, parCdMunicipio As Integer) As String
        Dim vSQL As String

        vSQL = "SELECT CDBAIRRO, NMBAIRRO " &
               "  FROM BAIRRO " &
               " WHERE CDPAIS = " & parCdPais &
               "   AND CDUF = " & parCdUF &
               "   AND CDMUNICIPIO = " & parCdMunicipio &
               " ORDER BY NMBAIRRO"

        Return vSQL
    End Function

    ''' <summary>
    ''' Segments are rows of POSICAOLOGRADOURO, and the inner join keeps only segments whose street
    ''' exists in LOGRADOURO. A district of 0 lists segments from every district of the
    ''' municipality.
    ''' </summary>
    Public Shared Function MontaSQLListaSegumentosLogradouro(parCdPais As Short, parCdUF As Short, parCdMunicipio As Integer, parCdLogradouro As Integer, Optional parCdBairro As Integer = Nothing) As String
        Dim vSQL As String

        vSQL = "SELECT P.NRSEGMENTO, P.DSSEGMENTO, P.CDCEP "
        vSQL &= "  FROM POSICAOLOGRADOURO P "
        vSQL &= " INNER JOIN LOGRADOURO L ON L.CDPAIS = P.CDPAIS "
        vSQL &= "   AND L.CDUF = P.CDUF "
        vSQL &= "   AND L.CDMUNICIPIO = P.CDMUNICIPIO "
        vSQL &= "   AND L.CDLOGRADOURO = P.CDLOGRADOURO "
        vSQL &= " WHERE P.CDPAIS = " & parCdPais
        vSQL &= "   AND P.CDUF = " & parCdUF
        vSQL &= "   AND P.CDMUNICIPIO = " & parCdMunicipio
        If parCdBairro <> 0 Then
            vSQL &= "   AND P.CDBAIRRO = " & parCdBairro
        End If
        vSQL &= "   AND P.CDLOGRADOURO = " & parCdLogradouro
        vSQL &= " ORDER BY DSSEGMENTO"

        Return vSQL
    End Function

    Public Shared Function ConsultaSegmentoLogradouro(parNrSegmento As Short,
                                                      parCdLogradouro As Integer,
                                                      parCdMunicipio As Integer,
                                                      parCdUF As Short,
                                                      parCdPais As Short,
                                                      Optional parCdBairro As Integer = Nothing) As clsSegmentoLogradouro
        Dim vSQL As String
        vSQL = "SELECT CDCEP AS CEP, "
        vSQL &= "       DSSEGMENTO AS DESCRICAO_SEGMENTO "
        vSQL &= "  FROM POSICAOLOGRADOURO "
        vSQL &= " WHERE CDPAIS = " & parCdPais
        vSQL &= "   AND CDUF = " & parCdUF
        vSQL &= "   AND CDMUNICIPIO = " & parCdMunicipio
        ' For an Integer, <> Nothing is the same test as <> 0, so this matches the other methods:
        ' 0 means no district filter.
        If parCdBairro <> Nothing Then
            vSQL &= "   AND CDBAIRRO = " & parCdBairro
        End If
        vSQL &= "   AND CDLOGRADOURO = " & parCdLogradouro
        vSQL &= "   AND NRSEGMENTO = " & parNrSegmento

        Using oQuery As New clsQuery(vSQL)
            oQuery.Open()
            ' No match returns Nothing. Otherwise the first row fills the segment, and its number
            ' is taken from the parameter rather than from the row.
            If oQuery.Empty Then
                Return Nothing
            Else
                Return New clsSegmentoLogradouro(parNrSegmento,
                                                oQuery.Field("DESCRICAO_SEGMENTO").AsString,
                                                oQuery.Field("CEP").AsString)
            End If
        End Using

    End Function

    ''' <summary>
    ''' Consulta CD do Logradouro a partir do ID SGI do Logradouro
    ''' </summary>
    ''' <param name="parIdLogradouro">ID SGI do logradouro</param>
    ''' <returns>CD do logradouro</returns>
    Public Shared Function ConsultaCdLogradouro(parIdLogradouro As Integer) As Integer
        Return clsSQL.RetornaValorSqlInteiro(("SELECT CDLOGRADOURO " &
                                               "  FROM LOGRADOURO " &
                                               " WHERE ID = " & parIdLogradouro), "CDLOGRADOURO")
    End Function

    ''' <summary>
    ''' Converts an ID to a code, the inverse of ConsultaIDBairro.
    ''' </summary>
    Public Shared Function ConsultaCdBairro(parIdBairro As Integer) As Integer
        Return clsSQL.RetornaValorSqlInteiro(("SELECT CDBAIRRO " &
                                               "  FROM BAIRRO " &
                                               " WHERE ID = " & parIdBairro), "CDBAIRRO")
    End Function

    ''' <summary>
    ''' Converts an ID to a code, the inverse of ConsuldaIDMunicipio.
    ''' </summary>
    Public Shared Function ConsultaCdMunicipio(parIdMunicipio As Integer) As Integer
        Return clsSQL.RetornaValorSqlInteiro(("SELECT CDMUNICIPIO " &
                                               "  FROM MUNICIPIO " &
                                               " WHERE ID = " & parIdMunicipio), "CDMUNICIPIO")
    End Function

    ''' <summary>
    ''' DISTINCT is needed because the join returns one row per matching segment. Without it, a
    ''' street with several segments would appear several times in the list. The district condition
    ''' sits in the ON clause, which for an inner join filters the same way as a WHERE condition.
    ''' </summary>
    Public Shared Function MontaSQLListaLogradouros(parCdPais As Short, parCdUF As Short, parCdMunicipio As Integer, parCdBairro As Integer) As String
        Dim vSQL As String

        vSQL = "SELECT DISTINCT L.CDLOGRADOURO, L.NMLOGRADOURO "
        vSQL &= "  FROM LOGRADOURO L "
        vSQL &= " INNER JOIN POSICAOLOGRADOURO P ON P.CDPAIS = L.CDPAIS "
        vSQL &= "   AND P.CDUF = L.CDUF "
        vSQL &= "   AND P.CDMUNICIPIO = L.CDMUNICIPIO "
        If parCdBairro <> 0 Then
            vSQL &= "   AND P.CDBAIRRO = " & parCdBairro
        End If
        vSQL &= "   AND P.CDLOGRADOURO = L.CDLOGRADOURO "
        vSQL &= " WHERE L.CDPAIS = " & parCdPais
        vSQL &= "   AND L.CDUF = " & parCdUF
        vSQL &= "   AND L.CDMUNICIPIO = " & parCdMunicipio
        vSQL &= " ORDER BY NMLOGRADOURO"

        Return vSQL
    End Function

    ''' <summary>
    ''' Converts a code to an ID. The whole composite key must match.
    ''' </summary>
    Public Shared Function ConsuldaIDMunicipio(parCdPais As Short, parCdUF As Short, parCdMunicipio As Integer) As Integer
        Return clsSQL.RetornaValorSqlInteiro(("SELECT ID " &
               "  FROM MUNICIPIO " &
               " WHERE CDPAIS = " & parCdPais &
               "   AND CDUF = " & parCdUF &
               "   AND CDMUNICIPIO = " & parCdMunicipio), "ID")
    End Function
    ''' <summary>
    ''' Converts a district code to an ID, keyed by country, state, municipality and district code.
    ''' </summary>
    Public Shared Function ConsultaIDBairro(parCdPais As Short, parCdUF As Short, parCdMunicipio As Integer, parCdBairro As Integer) As Integer
        Return clsSQL.RetornaValorSqlInteiro(("SELECT ID " &
               "  FROM BAIRRO " &
               " WHERE CDPAIS = " & parCdPais &
               "   AND CDUF = " & parCdUF &
               "   AND CDMUNICIPIO = " & parCdMunicipio &
               "   AND CDBAIRRO = " & parCdBairro), "ID")
    End Function
    ''' <summary>
    ''' Converts a street code to an ID. Streets are matched per municipality here, with no district
    ''' involved.
    ''' </summary>
    Public Shared Function ConsultaIDLogradouro(parCdPais As Short, parCdUF As Short, parCdMunicipio As Integer, parCdLogradouro As Integer) As Integer
        Return clsSQL.RetornaValorSqlInteiro(("SELECT ID " &
               "  FROM LOGRADOURO " &
               " WHERE CDPAIS = " & parCdPais &
               "   AND CDUF = " & parCdUF &
               "   AND CDMUNICIPIO = " & parCdMunicipio &
               "   AND CDLOGRADOURO = " & parCdLogradouro), "ID")
    End Function

End Class
