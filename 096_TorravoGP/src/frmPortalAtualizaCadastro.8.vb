' Builds SQL text for sections of one person's registration data: birth city, address, education,
' voter and reservist documents, marital status and marriage regime. Each builder reads codes from
' the shared recordset snpPessoa, so that recordset must already be on the person's row, and each
' puts cdPessoa into the query as a constant column. The city-based builders run their query once
' as a probe. If it finds no row, they swap in a one-row placeholder with blank values. Tables
' qualified with parUser's database are per-company data; unqualified tables such as Municipio,
' Pais and UnidadeFederacao come from the current database.
Imports GP
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase

    ''' <summary>
    ''' Takes the country code and state abbreviation from snpPessoa's birth fields, so the city
    ''' must belong to that state of that country to match.
    ''' </summary>
    Private Function zzzMontaSqlCidadeNascimento(parUser As String) As String
        Dim wSql As String

        wSql = "SELECT " & snpPessoa("cdPessoa").Value & " as cdPessoa, M.cdMunicipio AS CD_CIDADE_NASCIMENTO , M.nmMunicipio AS DS_CIDADE_NASCIMENTO"

        wSql = wSql & " FROM Municipio M"
        wSql = wSql & " INNER JOIN Pais P ON (P.cdPais = " & snpPessoa("cdPaisNascimento").Value & ")"
        ' Concatenating with "" turns a Null abbreviation into an empty string before Replace
        ' runs, and doubling single quotes keeps the value inside its SQL literal.
        wSql = wSql & " INNER JOIN UnidadeFederacao UF ON (UF.cdPais = P.cdPais AND UF.sgUF = '" & ("" & snpPessoa("SgEstadoNascimento").Value).Replace("'", "''") & "')"
        wSql = wSql & " Where M.cdPais = P.cdPais"
        wSql = wSql & " and M.cdUF = UF.cdUF"
        wSql = wSql & " and M.cdMunicipio = " & snpPessoa("cdCidadeNascimento").Value


        If Not supCreateRecordset(wSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then

        End If

        ' No match, for example a city code stored under a different state, swaps the SQL for a
        ' TOP 1 over Municipio that yields code 0 and a blank name, so one row still comes back;
        ' this needs Municipio to hold at least one row.
        If snpWork.EOF Then
            wSql = "SELECT top 1 " & snpPessoa("cdPessoa").Value & " as cdPessoa, 0 AS CD_CIDADE_NASCIMENTO , ' ' AS DS_CIDADE_NASCIMENTO"
            wSql = wSql & " FROM Municipio"
        End If
        ' The probe recordset is closed on both paths; only the SQL text leaves this function.
        snpWork.Close()
        zzzMontaSqlCidadeNascimento = wSql
    End Function

    ''' <summary>
    ''' Picks one of three address queries. A cdLogradouro of 0 means the street is not in the
    ''' street catalog, and the EnderecoPessoa neighborhood decides between a query without Bairro
    ''' and one joined to it. Any other value builds the query from PosicaoLogradouro using
    ''' snpPessoa's location keys.
    ''' </summary>
    Private Function zzzMontaSqlEndereco(parUser As String) As String
        Dim wSql As String
        Dim wResulStr As String
        Dim wVal As Double
        Dim wNrEndereco As String

        wSql = ""
        If snpPessoa("cdLogradouro").Value = 0 Then
            wSql = "Select cdBairro From " & parUser & ".dbo.EnderecoPessoa where cdPessoa = " & snpPessoa("cdPessoa").Value

            ' This call passes no output recordset, so its rows are read from glbSnapShot; a
            ' failed query counts as having no neighborhood.
            If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                wResulStr = "N"
            Else
                If Not glbSnapShot.EOF Then

                    If IsNull(glbSnapShot("cdBairro").Value) Then
                        wResulStr = "N"
                    Else
                        ' Val turns the stored value into a number: "12" gives 12 and the result
                        ' "S", while 0 or non-numeric text such as "abc" gives 0 and the result
                        ' "N".
                        wVal = Val(glbSnapShot("cdBairro").Value)
                        If wVal > 0 Then
                            wResulStr = "S"
                        Else
                            wResulStr = "N"
                        End If
                    End If

                Else
                    wResulStr = "N"
                End If

                glbSnapShot.Close()
            End If


            ' Without a neighborhood the columns are 0 and an empty name. The plain join to
            ' TipoLogradouro means a null or unknown EP.cdTipoLogradouro returns no row here,
            ' whereas the branch below keeps the row through a LEFT JOIN.
            If wResulStr = "N" Then
                wSql = "Select " & snpPessoa("cdPessoa").Value & " as cdPessoa, "
                wSql = wSql & " PA.cdPais as CD_PAIS,"
                wSql = wSql & " PA.nmPais as NM_PAIS,"
                wSql = wSql & " UF.cduf AS CD_UF,"
                wSql = wSql & " UF.nmUF AS NM_UF,"
                wSql = wSql & " UF.sgUF AS SG_UF,"
                wSql = wSql & " M.cdMunicipio AS CD_MUNICIPIO,"
                wSql = wSql & " M.nmMunicipio AS NM_MUNICIPIO,"

                wSql = wSql & " 0 AS CD_BAIRRO,"
                wSql = wSql & " '' AS NM_BAIRRO,"

                wSql = wSql & " TL.cdTipoLogradouro AS CD_TIPOLOGRADOURO,"
                wSql = wSql & " TL.naTipoLogradouro AS DS_TIPOLOGRADOURO,"
                wSql = wSql & " TL.nmTipoLogradouro AS NM_TIPOLOGRADOURO,"

                ' No catalog street exists on this path, so the street code and segment are fixed
                ' '0' texts and the street name is the free text in EP.dsEndereco.
                wSql = wSql & " '0' AS CD_LOGRADOURO,"
                wSql = wSql & " '0' AS NR_SEGMENTO,"
                wSql = wSql & " EP.dsEndereco AS  NM_LOGRADOURO,"
                wSql = wSql & " P.nrENdereco AS NR_ENDERECO,"
                wSql = wSql & " P.DsComplLogradouro AS DS_COMPLEMENTO,"

                wSql = wSql & " EP.CdCep AS NR_CEP"

                wSql = wSql & " FROM " & parUser & ".dbo.Pessoa P, " & parUser & ".dbo.EnderecoPessoa EP, Pais PA, UnidadeFederacao UF, Municipio M, TipoLogradouro TL "


                wSql = wSql & " WHERE P.cdPessoa = " & snpPessoa("cdPessoa").Value
                wSql = wSql & " and P.cdPessoa = EP.cdPessoa"
                wSql = wSql & " and P.cdPais = PA.cdPais"
                wSql = wSql & " and (UF.cdUF = P.cdUF"
                wSql = wSql & " and  UF.cdPais = P.cdPais)"
                wSql = wSql & " and (M.cdMunicipio = P.cdMunicipio"
                wSql = wSql & " and  M.cdUF = P.cdUF"
                wSql = wSql & " and  M.cdPais = P.cdPais)"
                wSql = wSql & " and TL.cdTipoLogradouro = EP.cdTipoLogradouro"

            Else
                wSql = "Select " & snpPessoa("cdPessoa").Value & " as cdPessoa, "
                wSql = wSql & " PA.cdPais as CD_PAIS,"
                wSql = wSql & " PA.nmPais as NM_PAIS,"
                wSql = wSql & " UF.cduf AS CD_UF,"
                wSql = wSql & " UF.nmUF AS NM_UF,"
                wSql = wSql & " UF.sgUF AS SG_UF,"
                wSql = wSql & " M.cdMunicipio AS CD_MUNICIPIO,"
                wSql = wSql & " M.nmMunicipio AS NM_MUNICIPIO,"

                wSql = wSql & " B.cdBairro AS CD_BAIRRO,"
                wSql = wSql & " B.nmBairro AS NM_BAIRRO,"

                wSql = wSql & " TL.cdTipoLogradouro AS CD_TIPOLOGRADOURO,"
                wSql = wSql & " TL.naTipoLogradouro AS DS_TIPOLOGRADOURO,"
                wSql = wSql & " TL.nmTipoLogradouro AS NM_TIPOLOGRADOURO,"

                wSql = wSql & " '0' AS CD_LOGRADOURO,"
                wSql = wSql & " '0' AS NR_SEGMENTO,"
                wSql = wSql & " EP.dsEndereco AS  NM_LOGRADOURO,"
                wSql = wSql & " P.nrENdereco AS NR_ENDERECO,"
                wSql = wSql & " P.DsComplLogradouro AS DS_COMPLEMENTO,"

                wSql = wSql & " EP.CdCep AS NR_CEP"

                wSql = wSql & " FROM " & parUser & ".dbo.Pessoa P"

                wSql = wSql & " INNER JOIN " & parUser & ".dbo.EnderecoPessoa EP ON (P.cdPessoa = EP.cdPessoa)"
                wSql = wSql & " INNER JOIN Pais PA ON(P.cdPais = PA.cdPais)"
                wSql = wSql & " INNER JOIN UnidadeFederacao UF ON (UF.cdUF = P.cdUF AND UF.cdPais = P.cdPais)"
                wSql = wSql & " INNER JOIN Municipio M ON (M.cdMunicipio = P.cdMunicipio AND M.cdUF = P.cdUF AND M.cdPais = P.cdPais)"

                ' Bairro must match on country, state, city and code together; a cdBairro that
                ' exists only under another city drops the row because this is an INNER JOIN.
                wSql = wSql & " INNER JOIN " & parUser & ".dbo.Bairro B ON (B.cdPais = P.cdPais AND B.cdUF = UF.cdUF AND B.cdMunicipio = M.cdMunicipio AND B.cdBairro = EP.cdBairro)"

                wSql = wSql & " LEFT JOIN TipoLogradouro TL ON (TL.cdTipoLogradouro = EP.cdTipoLogradouro)"

                wSql = wSql & " WHERE P.cdPessoa = " & snpPessoa("cdPessoa").Value

            End If
        Else
            ' The street catalog path takes the street name from Logradouro, but the number and
            ' complement come straight from snpPessoa as literals in the SELECT list.
            wSql = "Select " & snpPessoa("cdPessoa").Value & " AS cdPessoa, "

            wSql = wSql & " PA.cdPais as CD_PAIS,"
            wSql = wSql & " PA.nmPais as NM_PAIS,"
            wSql = wSql & " UF.cduf AS CD_UF,"
            wSql = wSql & " UF.nmUF AS NM_UF,"
            wSql = wSql & " UF.sgUF AS SG_UF,"
            wSql = wSql & " M.cdMunicipio AS CD_MUNICIPIO,"
            wSql = wSql & " M.nmMunicipio AS NM_MUNICIPIO,"
            wSql = wSql & " B.cdBairro AS CD_BAIRRO,"
            wSql = wSql & " B.nmBairro AS NM_BAIRRO,"

            wSql = wSql & " tl.cdTipoLogradouro AS CD_TIPOLOGRADOURO,"
            wSql = wSql & " tl.naTipoLogradouro AS DS_TIPOLOGRADOURO,"
            wSql = wSql & " tl.nmTipoLogradouro AS NM_TIPOLOGRADOURO,"

            wSql = wSql & " pl.cdLogradouro AS CD_LOGRADOURO,"
            wSql = wSql & " pl.nrSegmento AS NR_SEGMENTO,"
            wSql = wSql & " l.nmLogradouro AS  NM_LOGRADOURO,"
            ' A numeric number goes in bare and anything else is quoted with doubled quotes: "120"
            ' becomes 120, "S/N" becomes 'S/N', and a Null or empty value becomes '' because
            ' IsNumeric("") is False.
            wNrEndereco = "" & snpPessoa("NrEndereco").Value
            If Not IsNumeric(wNrEndereco) Then
                wNrEndereco = "'" & wNrEndereco.Replace("'", "''") & "'"
            End If
            wSql = wSql & wNrEndereco & " AS NR_ENDERECO,"
            wSql = wSql & """" & supDuplicaAspas(snpPessoa("DsComplLogradouro").Value) & """" & " AS DS_COMPLEMENTO,"

            wSql = wSql & " pl.cdCEP AS NR_CEP"


            ' The conditions below tie every table to PL's keys, so a row comes back only when the
            ' segment's country, state, city, street, street type and neighborhood all resolve.
            wSql = wSql & " FROM Pais PA, UnidadeFederacao UF, Municipio M, " & parUser & ".dbo.Logradouro L, " & parUser & ".dbo.PosicaoLogradouro PL, TipoLogradouro TL, " & parUser & ".dbo.Bairro B"

            wSql = wSql & " Where PL.cdPais = " & snpPessoa("cdPais").Value
            wSql = wSql & " and   PL.cdUF = " & snpPessoa("cdUF").Value
            wSql = wSql & " and   PL.cdMunicipio = " & snpPessoa("cdMunicipio").Value
            wSql = wSql & " and   PL.cdLogradouro = " & snpPessoa("cdLogradouro").Value
            wSql = wSql & " and   PL.nrSegmento = " & snpPessoa("nrSegmento").Value

            wSql = wSql & " and   PA.cdPais = PL.cdPais"
            wSql = wSql & " and  (UF.cdUF = PL.cdUF"
            wSql = wSql & " and   UF.cdPais = PL.cdPais)"
            wSql = wSql & " and  (M.cdMunicipio = PL.cdMunicipio"
            wSql = wSql & " and   M.cdUF = PL.cdUF"
            wSql = wSql & " and   M.cdPais = PL.cdPais)"
            wSql = wSql & " and  (L.cdMunicipio = PL.cdMunicipio"
            wSql = wSql & " and   L.cdUF = PL.cdUF"
            wSql = wSql & " and   L.cdPais = PL.cdPais"
            wSql = wSql & " and   L.cdLogradouro = " & snpPessoa("cdLogradouro").Value & ")"
            wSql = wSql & " and   TL.cdTipoLogradouro = PL.cdTipoLogradouro"
            wSql = wSql & " and  (B.cdBairro = PL.cdBairro"
            wSql = wSql & " and   B.cdUF = PL.cdUF"
            wSql = wSql & " and   B.cdMunicipio = PL.cdMunicipio"
            wSql = wSql & " and   B.cdPais = PL.cdPais)"
        End If


        zzzMontaSqlEndereco = wSql
    End Function

    ''' <summary>
    ''' Reads the person-level education event, with registration and contract both 0. The degree
    ''' must exist in EventoOcorrencia, and the course columns stay null when no
    ''' EventoOcorrenciaNivel row matches.
    ''' </summary>
    Private Function zzzMontaSqlGrauInstrucao(parUser As String) As String
        Dim wSql As String
        wSql = "SELECT " & snpPessoa("cdPessoa").Value & " as cdPessoa,"
        wSql = wSql & " EO.cdOcorrencia AS CD_GRAUINSTRUCAO,"
        wSql = wSql & " EO.dsOcorrencia AS DS_GRAUINSTRUCAO,"
        wSql = wSql & " EN.cdNivel AS CD_CURSOINSTRUCAO,"
        wSql = wSql & " EN.dsNivel AS DS_CURSOINSTRUCAO,"
        wSql = wSql & " EF.dtEventoOcorrencia AS DT_CONCLUSAO_INSTRUCAO"
        wSql = wSql & " FROM " & parUser & ".dbo.EVENTOFUNCIONAL EF"
        wSql = wSql & " INNER JOIN EventoOcorrencia EO ON (EO.cdEvento = EF.cdEvento AND EO.cdOcorrencia = EF.cdOcorrencia)"
        wSql = wSql & " LEFT JOIN EventoOcorrenciaNivel EN ON (EN.cdEvento = EF.cdEvento AND EN.cdOcorrencia = EF.cdOcorrencia AND EN.cdNivel = EF.cdNivel)"
        wSql = wSql & " WHERE EF.cdPessoa = " & snpPessoa("cdPessoa").Value
        wSql = wSql & " AND EF.cdMatricula = 0"
        wSql = wSql & " AND EF.sqContrato = 0"
        ' The event code comes from EMPRESA through a scalar subquery, so EMPRESA must yield one
        ' row; more than one makes SQL Server raise an error, and none matches nothing.
        wSql = wSql & " AND EF.cdEvento = (SELECT cdEventoinstrucao FROM " & parUser & ".dbo.EMPRESA)"

        zzzMontaSqlGrauInstrucao = wSql
    End Function

    ''' <summary>
    ''' Uses the same probe-and-placeholder pattern as the birth city, but the state is keyed by its
    ''' numeric code instead of its abbreviation.
    ''' </summary>
    Private Function zzzMontaSqlEleitoral(parUser As String) As String
        Dim wSql As String
        wSql = "SELECT " & snpPessoa("cdPessoa").Value & " as cdPessoa, M.nmMunicipio AS NM_MUNICIPIO_ELEITOR , UF.sgUF AS SG_UF_ELEITOR"
        wSql = wSql & " FROM Municipio M"
        wSql = wSql & " INNER JOIN UNIDADEFEDERACAO UF ON (UF.cdPais = " & snpPessoa("cdPaisCartEleitor").Value & " AND UF.cdUF = " & snpPessoa("cdUFCartEleitor").Value & ")"
        wSql = wSql & " Where M.cdPais = " & snpPessoa("cdPaisCartEleitor").Value
        wSql = wSql & " AND M.cdUF = " & snpPessoa("cdUFCartEleitor").Value
        wSql = wSql & " AND M.cdMunicipio = " & snpPessoa("cdCidadeEleitoral").Value
        ' Declared locally, so this probe uses its own recordset variable rather than the snpWork
        ' the other probes share.
        Dim snpWork As DAORecordset

        If Not supCreateRecordset(wSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
        End If

        ' The placeholder returns blank city and state texts, so callers reading these columns get
        ' a space rather than no row.
        If snpWork.EOF Then
            wSql = "SELECT top 1 " & snpPessoa("cdPessoa").Value & " as cdPessoa, ' ' AS NM_MUNICIPIO_ELEITOR , ' ' AS SG_UF_ELEITOR"
            wSql = wSql & " FROM Municipio"
        End If

        snpWork.Close()

        zzzMontaSqlEleitoral = wSql
    End Function

    ''' <summary>
    ''' A plain lookup with no probe, so a code with no EstadoCivil row yields an empty result
    ''' instead of a placeholder row.
    ''' </summary>
    Private Function zzzMontaSqlEstadoCivil(parUser As String) As String
        Dim wSql As String
        wSql = "SELECT " & snpPessoa("cdPessoa").Value & " as cdPessoa,"
        wSql = wSql & " EC.cdEstadoCivil AS CD_ESTADO_CIVIL,"
        wSql = wSql & " EC.dsEstadoCivil AS DS_ESTADO_CIVIL"
        wSql = wSql & " FROM ESTADOCIVIL EC"
        wSql = wSql & " WHERE EC.cdEstadoCivil = " & snpPessoa("cdEstadoCivil").Value

        zzzMontaSqlEstadoCivil = wSql
    End Function
    ''' <summary>
    ''' Works the same way as the marital status lookup: an unmatched regime code yields no rows.
    ''' </summary>
    Private Function zzzMontaSqlRegimeCasamento(parUser As String) As String
        Dim wSql As String
        wSql = "SELECT " & snpPessoa("cdPessoa").Value & " as cdPessoa,"
        wSql = wSql & " RC.cdRegimeCasamento AS CD_REGIME_CASAMENTO,"
        wSql = wSql & " RC.dsRegimeCasamento AS DS_REGIME_CASAMENTO"
        wSql = wSql & " FROM REGIMECASAMENTO RC"
        wSql = wSql & " WHERE RC.cdRegimeCasamento = " & snpPessoa("cdRegimeCasamento").Value

        zzzMontaSqlRegimeCasamento = wSql
    End Function

    ''' <summary>
    ''' Uses the shared snpWork for its probe, as the birth city builder does, and falls back to
    ''' blank city and state texts when the reservist card's city is not found.
    ''' </summary>
    Private Function zzzMontaSqlReservista(parUser As String) As String
        Dim wSql As String

        wSql = "SELECT " & snpPessoa("cdPessoa").Value & " as cdPessoa, M.nmMunicipio AS NM_MUNICIPIO_RESERVISTA , UF.sgUF AS SG_UF_RESERVISTA"

        wSql = wSql & " FROM Municipio M"
        wSql = wSql & " INNER JOIN UNIDADEFEDERACAO UF ON (UF.cdPais = " & snpPessoa("cdPaisCartReservista").Value & " AND UF.cdUF = " & snpPessoa("cdUFCartReservista").Value & ")"
        wSql = wSql & " Where M.cdPais = " & snpPessoa("cdPaisCartReservista").Value
        wSql = wSql & " AND M.cdUF = " & snpPessoa("cdUFCartReservista").Value
        wSql = wSql & " AND M.cdMunicipio = " & snpPessoa("cdCidadeCartReservista").Value

        If Not supCreateRecordset(wSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
        End If

        If snpWork.EOF Then
            wSql = "SELECT top 1 " & snpPessoa("cdPessoa").Value & " as cdPessoa, ' ' AS NM_MUNICIPIO_RESERVISTA , ' ' AS SG_UF_RESERVISTA"
            wSql = wSql & " FROM Municipio"
        End If
        snpWork.Close()

        zzzMontaSqlReservista = wSql
    End Function

    ''' <summary>
    ''' Matches a field row by gluing its group, subgroup and field codes together as text. Groups
    ''' 1, 2 and 15 give '1215', which matches parTipoArquivo "1215". The first DS_CAMPO found is
    ''' returned, and a failed query or no match gives an empty string.
    ''' </summary>
    Private Function zzzSecaoArquivo(parTipoArquivo As String) As String
        Dim wSql As String
        Dim wResult As String
        Dim snpPortal_Campos As DAORecordset

        wSql = "Select DS_CAMPO From PORTAL_CAMPOBASEDADOS_CAMPO"
        wResult = ""

        If Not supCreateRecordset(wSql & " WHERE (CAST(CD_GRUPO as varchar) + cast(CD_SUBGRUPO as varchar) + cast(CD_CAMPO_DB as varchar)) = " & parTipoArquivo, 0, Nothing, glbDatabase, TipoRecordset.Snapshot, glbPlataforma, snpPortal_Campos) Then
        Else

            If Not snpPortal_Campos.EOF Then
                wResult = snpPortal_Campos("DS_CAMPO").Value
            End If

            snpPortal_Campos.Close()
        End If

        zzzSecaoArquivo = wResult
    End Function

    ''' <summary>
    ''' Sets glfConsultaAtiva to True for the length of the supConsultaTabela call and clears it
    ''' when the call returns.
    ''' </summary>
    Private Sub zzzsupConsultaTabela()
        glfConsultaAtiva = True

        supConsultaTabela("", Nothing)

        glfConsultaAtiva = False

    End Sub

    ''' <summary>
    ''' Maps the codes 1 to 8 to their labels, so 7 gives "Mobilidade Reduzida"; 0 or any other
    ''' value gives an empty string.
    ''' </summary>
    Private Function zzzTipoDeficiencia(parValue As Short) As String
        Dim wValue As String

        Select Case parValue
            Case 1
                wValue = "Visual"
            Case 2
                wValue = "Auditivo"
            Case 3
                wValue = "Físico"
            Case 4
                wValue = "Mental"
            Case 5
                wValue = "Outros"
            Case 6
                wValue = "Reabilitado"
            Case 7
                wValue = "Mobilidade Reduzida"
            Case 8
                wValue = "Intelectual"
            Case Else
                wValue = ""
        End Select

        zzzTipoDeficiencia = wValue

    End Function


End Class
