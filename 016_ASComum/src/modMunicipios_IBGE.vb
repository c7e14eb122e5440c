' Loads and links Brazilian municipality reference data. funInclui_Municipios_IBGE runs one SQL
' batch per state through the shared glbSQL buffer, in a fixed order, and stops at the first
' failure. funAtualizaTabelaMunicipio_CodigoIBGE then walks every MUNICIPIO row and sets
' FK_MUNICIPIO_IBGE from a name match in MUNICIPIO_IBGE found by retCodigoIBGE. funRetornaPais and
' funRetornaUF look up the country and state codes, inserting them when absent. The country code
' is cached in glfCdPais, so a later lookup skips the query until the cache is cleared.
Imports SULibrary
Imports VBLibrary

Partial Public Module modMunicipios_IBGE

    ''' <summary>
    ''' Cached code of the BRASIL row in PAIS. A value of zero means not yet resolved.
    ''' funRetornaPais fills it and funInclui_Municipios_IBGE clears it.
    ''' </summary>
    Private glfCdPais As Integer

    ''' <summary>
    ''' Returns the PAIS code for BRASIL, creating that row with code MAX(CDPAIS)+1 when it is
    ''' missing. Returns 0 when a query fails.
    ''' </summary>
    Private Function funRetornaPais() As Integer

        Dim lngRetorno As Integer
        Dim rdo As DAORecordset

        lngRetorno = 0

        ' A cached code above zero skips the database entirely, so repeated calls cost one query
        ' at most until the cache is reset.
        If Val(glfCdPais) > 0 Then
            lngRetorno = glfCdPais
        ElseIf supCreateRecordset(vbNullString & vbCr & "SELECT CDPAIS FROM PAIS WHERE NMPAIS = 'BRASIL'", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dinaset, glbPlataforma, rdo) Then

            ' No BRASIL row: the next code is computed from the current maximum, e.g. a highest
            ' CDPAIS of 3 yields 4, which is then inserted and cached.
            If rdo.EOF Then
                If supCreateRecordset(vbNullString & vbCr & "SELECT MAX(CDPAIS)+1 CDPAIS FROM PAIS", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dinaset, glbPlataforma, rdo) Then
                    ' The INSERT is appended to whatever glbSQL already holds rather than
                    ' replacing it.
                    glbSQL = glbSQL & vbCr & "INSERT INTO PAIS (CDPAIS, NMPAIS, SGPAIS) VALUES (" & rdo("cdPais").Value & ", 'BRASIL', 'BR')"
                    If supCreateRecordset(vbNullString, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        ' The cache is set only after the statement run succeeds, so a failed
                        ' insert leaves the cache unset and the next call tries again.
                        glfCdPais = rdo("cdPais").Value
                        lngRetorno = rdo("cdPais").Value
                    End If
                End If
            Else
                glfCdPais = rdo("cdPais").Value
                lngRetorno = rdo("cdPais").Value
            End If
        End If

        funRetornaPais = lngRetorno

    End Function

    ''' <summary>
    ''' Maps a two-letter state code to its full name for new UNIDADEFEDERACAO rows. Matching is
    ''' exact and case-sensitive, so "sp" or an unknown code falls through every Case and the
    ''' function returns Nothing.
    ''' </summary>
    Private Function retNomeUF(ByVal parUF As String) As String

        Select Case parUF
            Case "AC" : retNomeUF = "Acre"
            Case "AL" : retNomeUF = "Alagoas"
            Case "AP" : retNomeUF = "Amapá"
            Case "AM" : retNomeUF = "Amazonas"
            Case "BA" : retNomeUF = "Bahia"
            Case "CE" : retNomeUF = "Ceará"
            Case "DF" : retNomeUF = "Distrito Federal"
            Case "ES" : retNomeUF = "Espírito Santo"
            Case "GO" : retNomeUF = "Goiás"
            Case "MA" : retNomeUF = "Maranhão"
            Case "MT" : retNomeUF = "Mato Grosso"
            Case "MS" : retNomeUF = "Mato Grosso do Sul"
            Case "MG" : retNomeUF = "Minas Gerais"
            Case "PA" : retNomeUF = "Pará"
            Case "PB" : retNomeUF = "Paraíba"
            Case "PR" : retNomeUF = "Paraná"
            Case "PE" : retNomeUF = "Pernambuco"
            Case "PI" : retNomeUF = "Piauí"
            Case "RJ" : retNomeUF = "Rio de Janeiro"
            Case "RN" : retNomeUF = "Rio Grande do Norte"
            Case "RS" : retNomeUF = "Rio Grande do Sul"
            Case "RO" : retNomeUF = "Rondônia"
            Case "RR" : retNomeUF = "Roraima"
            Case "SC" : retNomeUF = "Santa Catarina"
            Case "SP" : retNomeUF = "São Paulo"
            Case "SE" : retNomeUF = "Sergipe"
            Case "TO" : retNomeUF = "Tocantins"
        End Select

    End Function

    ''' <summary>
    ''' Returns the CDUF of the state with code parUF under the cached country, inserting the state
    ''' with the next free CDUF if it is absent. Returns 0 when a query fails.
    ''' </summary>
    Private Function funRetornaUF(ByVal parUF As String) As Integer

        Dim lngRetorno As Integer,
            R1 As DAORecordset

        ' Called only for its side effect of filling glfCdPais, which the WHERE clause and the
        ' INSERT below read. Its return value is discarded.
        funRetornaPais()

        lngRetorno = 0

        ' glbSQL is a shared buffer. It is cleared first so text left by earlier statements is not
        ' prepended; concatenating onto Nothing leaves just the leading vbCr.
        glbSQL = Nothing
        glbSQL = glbSQL & vbCr & "SELECT CDUF FROM UNIDADEFEDERACAO WHERE SGUF = """ & supDuplicaAspas(parUF) & _
                          """ AND CDPAIS = " & glfCdPais
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dinaset, glbPlataforma, R1) Then
            If R1.EOF Then

                glbSQL = Nothing
                ' MAX is taken over all countries, not only the cached one, so a new state gets a
                ' CDUF that is unique across the whole table.
                glbSQL = glbSQL & vbCr & "SELECT MAX(CDUF)+1 CDUF FROM UNIDADEFEDERACAO "
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dinaset, glbPlataforma, R1) Then

                    glbSQL = Nothing
                    ' The state name comes from retNomeUF, so an unrecognised code is stored with
                    ' an empty name. The sigla is quoted by doubling single quotes.
                    glbSQL = glbSQL & vbCr & "INSERT INTO UNIDADEFEDERACAO (CDPAIS, CDUF, NMUF, SGUF) VALUES (" & glfCdPais & "," & _
                                        R1("cdUF").Value & ", '" & retNomeUF(parUF) & "','" & Replace(parUF, "'", "''") & "')"

                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        ' R1 still holds the MAX+1 row here, because the INSERT was run without an
                        ' output recordset, so the returned value is the code just inserted.
                        lngRetorno = R1("cdUF").Value
                    End If
                End If
            Else
                lngRetorno = R1("cdUF").Value
            End If
        End If

        funRetornaUF = lngRetorno

    End Function

    ''' <summary>
    ''' Finds the MUNICIPIO_IBGE key for a city by exact name within a country and state. Returns -1
    ''' when there is no match or the query fails. When names repeat, the first row returned wins.
    ''' </summary>
    Private Function retCodigoIBGE(ByVal parNmCidade As String,
                                   ByVal parCdPais As Short,
                                   ByVal parCdUF As Short) As Integer

        ' -1 is the not-found marker that the caller tests with "> -1", so a PKID of 0 still
        ' counts as found.
        Dim lngRetorno As Integer = -1, R1 As DAORecordset

        lngRetorno = -1

        If supCreateRecordset(vbNullString & vbCr & " SELECT PKID From MUNICIPIO_IBGE " & vbCr & _
                              " WHERE CD_PAIS = " & parCdPais & vbCr & _
                              "   AND CD_UF = " & parCdUF & vbCr & _
                              "   AND NM_MUNICIPIO = """ & supDuplicaAspas(parNmCidade) & """", _
                              0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dinaset, glbPlataforma, R1) Then
            If Not R1.EOF Then
                lngRetorno = R1("PKID").Value
            End If
        End If

        retCodigoIBGE = lngRetorno
    End Function

    ''' <summary>
    ''' Links each MUNICIPIO row to its MUNICIPIO_IBGE entry by name. Returns True only when the
    ''' whole table has been walked. Rows with no match are left unchanged.
    ''' </summary>
    Public Function funAtualizaTabelaMunicipio_CodigoIBGE() As Boolean

        Dim R1 As DAORecordset, _
            lngCdIBGEMunic As Integer, _
            booRetorno As Boolean = False

        If supCreateRecordset(vbNullString & vbCr & " SELECT CDPAIS, CDUF, CDMUNICIPIO, NMMUNICIPIO FROM MUNICIPIO" & vbCr & _
                              " ORDER BY CDPAIS, CDUF, CDMUNICIPIO", _
                              0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dinaset, glbPlataforma, R1) Then
            ' Rows are visited in key order, so a failed update leaves every earlier row already
            ' updated and every later row untouched.
            Do While Not R1.EOF

                ' The country and state values are passed into Short parameters, so codes outside
                ' the Short range raise a conversion error here.
                lngCdIBGEMunic = retCodigoIBGE(R1("NMMUNICIPIO").Value, R1("cdPais").Value, R1("cdUF").Value)

                If lngCdIBGEMunic > -1 Then

                    glbSQL = Nothing
                    ' Example: a city in country 1, state 2 with municipality code 10 that matches
                    ' PKID 57 produces UPDATE MUNICIPIO SET FK_MUNICIPIO_IBGE = 57 WHERE CDPAIS =
                    ' 1 AND CDUF = 2 AND CDMUNICIPIO = 10.
                    glbSQL = glbSQL & vbCr & " UPDATE MUNICIPIO SET FK_MUNICIPIO_IBGE = " & lngCdIBGEMunic
                    glbSQL = glbSQL & vbCr & " WHERE CDPAIS = " & R1("cdPais").Value
                    glbSQL = glbSQL & vbCr & " AND CDUF = " & R1("cdUF").Value
                    glbSQL = glbSQL & vbCr & " AND CDMUNICIPIO = " & R1("cdMunicipio").Value
                    ' A failed update leaves the function before booRetorno is set, so the result
                    ' is False with the remaining rows unprocessed.
                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = False Then Exit Function
                End If

                R1.MoveNext()
            Loop

            ' Reached only after the loop ends normally, including when MUNICIPIO has no rows.
            booRetorno = True

        End If

        funAtualizaTabelaMunicipio_CodigoIBGE = booRetorno

    End Function

    ''' <summary>
    ''' Loads the municipality data state by state. Each MontaSQL_ call is followed by running
    ''' whatever it left in glbSQL as a snapshot statement. The result stays False unless every
    ''' batch succeeds.
    ''' </summary>
    Public Function funInclui_Municipios_IBGE() As Boolean

        funInclui_Municipios_IBGE = False

        ' Clearing the cached codes makes any country or state lookup during the load query the
        ' database again instead of reusing values from an earlier run.
        glfCdPais = Nothing
        glfCdUF = Nothing

        ' Acre

        MontaSQL_Municipio_IBGE_AC()

        ' The empty success branch lets the sequence continue. On failure, GoTo Final skips the
        ' remaining states, while batches already run stay applied.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_AL()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_AM()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_AP()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_BA()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_CE()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_DF()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_ES()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_GO()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_MA()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        ' Minas Gerais is built and executed as two separate batches, each with its own success
        ' check.
        MontaSQL_Municipio_IBGE_MG1()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_MG2()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_MS()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_MT()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_PA()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_PB()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_PE()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_PI()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_PR()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_RJ()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_RN()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_RO()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_RR()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_RS()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_SC()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_SE()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_SP()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        MontaSQL_Municipio_IBGE_TO()

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            GoTo Final
        End If

        ' Set only after the last batch succeeds; every GoTo Final lands past this line, so an
        ' early exit returns False.
        funInclui_Municipios_IBGE = True

Final:
    End Function

End Module
