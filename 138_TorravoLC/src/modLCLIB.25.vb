' Builds one CREATE VIEW statement for DATAVIEW_DIVULGACAO_CONTRATO as a SQL string and runs it
' against glbDataBaseODBC. The result has one row per contract-publication record, with a column
' group for each publication outlet. The routine first decides whether to run at all. Unforced
' calls defer to funPrecisaCriarView, forced calls drop any existing view, and a missing
' PUBLICACAO table ends the routine with no view. The main SELECT starts at PUBLICACAO and LEFT
' JOINs twelve derived tables, each picking the PUBLICACAO_ORGAO rows of one outlet identifier,
' plus the instrument, amendment, ata and contract tables. For UF "PR" a second SELECT from a
' table in another database is appended with UNION ALL.
Imports System.Data.OleDb
Imports Newtonsoft.Json

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.DAODatabase
Imports VBLibrary.DAORollBack
Imports [AS].Comum.modXLIB

Partial Public Module modLCLIB
    ''' <summary>
    ''' Creates or recreates the view, and reads parUF only to decide whether the second UNION
    ''' branch is added. parForcarCriacao defaults to False, which leaves the decision to rebuild
    ''' with funPrecisaCriarView.
    ''' </summary>
    Private Sub sugCriaDATAVIEW_DIVULGACAO_CONTRATO(ByVal parUF As String, Optional ByVal parForcarCriacao As Boolean = False)
        ' Holds first the DROP statement and then the CREATE statement, so it is reset to empty
        ' before the view text is built.
        Dim strSQL As String = ""


        ' Every failure inside this block is shown to the user and swallowed, so callers get no
        ' exception and no return value telling them the view was not created.
        Try

            '--------------------------------------------------------------------
            ' Verifica se é necessário criar a VIEW
            '--------------------------------------------------------------------
            If Not parForcarCriacao Then
                ' On the unforced path, this routine issues no DROP of its own. It continues only
                ' when funPrecisaCriarView answers True for this view name and the argument 1.
                If Not funPrecisaCriarView("DATAVIEW_DIVULGACAO_CONTRATO", 1) Then
                    Exit Sub
                End If
            Else
                ' A forced call drops the view only when fugExisteView reports that it exists.
                ' This keeps the later CREATE VIEW from colliding with an old definition.
                If fugExisteView("DATAVIEW_DIVULGACAO_CONTRATO", Nothing) Then
                    strSQL = "DROP VIEW DATAVIEW_DIVULGACAO_CONTRATO"
                    ' If the DROP fails, the routine stops here rather than attempting a CREATE
                    ' that would meet the still-existing view.
                    If Not supExecutaSQL(strSQL, 0, glbDataBaseODBC) Then
                        Exit Sub
                    End If
                End If
            End If

            '--------------------------------------------------------------------
            ' Se não existir as tabelas base, sai fora
            '--------------------------------------------------------------------
            If Not fugExisteTabela("PUBLICACAO", Nothing) Then
                ' Only PUBLICACAO is checked. If it is absent, the routine returns quietly and no
                ' view is created.
                Exit Sub
            End If

            '--------------------------------------------------------------------
            ' View de dados da divulgação dos contratos
            '--------------------------------------------------------------------
            strSQL = ""
            ' Every fragment carries leading and trailing spaces so that keywords and identifiers
            ' from consecutive concatenations never run together.
            strSQL += " CREATE VIEW DATAVIEW_DIVULGACAO_CONTRATO "
            strSQL += " AS "
            ' ORIGEM marks these rows 'LC', while the legacy rows merged for PR carry 'MELVIREN'.
            strSQL += " SELECT 'LC' AS ORIGEM "
            ' Key columns fall back to 0 when the publication has no linked instrument. For
            ' example, a publication with no matching INSTRUMENTOCONTRATUAL row shows year 0 and
            ' number 0 instead of NULL.
            strSQL += "  ,COALESCE(INSTRUMENTOCONTRATUAL.dtAnoInstrumentoContratual, 0) AS dtAnoInstrumentoContratual "
            strSQL += "  ,COALESCE(INSTRUMENTOCONTRATUAL.nrInstrumentoContratual, 0) AS nrInstrumentoContratual "
            ' The instrument type depends on the publication type code. Codes 2 and 3 pass through
            ' the instrument's own type (0 if null), code 4 is forced to 3, and every other code
            ' gives 0.
            strSQL += "  ,CASE  "
            strSQL += "     WHEN TIPO_PUBLICACAO.CODIGO IN ( "
            strSQL += "           2 "
            strSQL += "           ,3 "
            strSQL += "           ) "
            strSQL += "        THEN COALESCE(INSTRUMENTOCONTRATUAL.tpInstrumentoContratual, 0) "
            strSQL += "     WHEN TIPO_PUBLICACAO.CODIGO = 4 "
            strSQL += "        THEN 3 "
            strSQL += "     ELSE 0 "
            strSQL += "     END AS tpInstrumentoContratual "
            ' The amendment number comes from TERMOADITIVO for code 4 and from TERMO_ADITIVO_ATA
            ' for code 6. All other codes get 0, even when an amendment row happens to join.
            strSQL += "  ,CASE  "
            strSQL += "     WHEN TIPO_PUBLICACAO.CODIGO = 4 "
            strSQL += "        THEN COALESCE(TERMOADITIVO.nrTermoAditivo, 0) "
            strSQL += "     WHEN TIPO_PUBLICACAO.CODIGO = 6 "
            strSQL += "        THEN COALESCE(TERMO_ADITIVO_ATA.NR_TERMO_ADITIVO, 0) "
            strSQL += "     ELSE 0 "
            strSQL += "     END AS nrTermoAditivo "
            ' The main publication date is the DATA_PUBLICACAO of the identifier-3 outlet row (the
            ' ORGAOOFICIAL derived table). Unlike the codes, none of the date columns are wrapped
            ' in COALESCE, so they stay NULL when that outlet has no row.
            strSQL += "  ,CAST(ORGAOOFICIAL.dtDivulgacao AS DATETIME) AS dtDivulgacao "
            ' The organ name is FORNECEDOR.NMFANTASIA reached through the identifier-3 row, and it
            ' becomes an empty string when there is no such row or supplier.
            strSQL += "  ,COALESCE(ORGAOOFICIAL.NMORGAO, '') AS nmOrgao "
            strSQL += "  ,COALESCE(ORGAOOFICIAL.cdOrgao, 0) AS cdOrgao "
            strSQL += "  ,COALESCE(INSTRUMENTOCONTRATUAL.cdUnidadeGestora, 0) AS cdUnidadeGestora "
            ' Each outlet code is the CD_FORNECEDOR from PUBLICACAO_ORGAO_TEMP. It is 0 when the
            ' publication has no row for that outlet or the row has no TEMP record.
            strSQL += "  ,COALESCE(JORNALGRANDECIRCULACAO.CDJORNALGRANDECIRCULACAO, 0) AS cdJornalGrandeCirculacao "
            strSQL += "  ,COALESCE(JORNALLOCAL.CDJORNALLOCAL, 0) AS cdJornalLocal "
            strSQL += "  ,COALESCE(DIARIOOFICIAL.CDDIARIOOFICIAL, 0) AS cdDiarioOficial "
            strSQL += "  ,COALESCE(ORGAOOFICIALESTADO.CDORGAOOFICIALESTADO, 0) AS cdOrgaoOficialEstado "
            strSQL += "  ,COALESCE(ORGAOOFICIALELETRONICO.CDORGAOOFICIALELETRONICO, 0) AS cdOrgaoOficialEletronico "
            ' Columns ending in R come from each outlet's DATA_REMESSA, and those ending in P from
            ' its DATA_PUBLICACAO. All are cast to DATETIME so the UNION branch lines up with one
            ' column type.
            strSQL += "  ,CAST(ORGAOOFICIAL.dtDivulgacaoOrgaoR AS DATETIME) AS dtDivulgacaoOrgaoR "
            strSQL += "  ,CAST(JORNALGRANDECIRCULACAO.dtJornalGrandeCirculacaoR AS DATETIME) AS dtJornalGrandeCirculacaoR "
            strSQL += "  ,CAST(JORNALLOCAL.dtJornalLocalR AS DATETIME) AS dtJornalLocalR "
            strSQL += "  ,CAST(DIARIOOFICIAL.dtAvisoDiarioOficialR AS DATETIME) AS dtAvisoDiarioOficialR "
            strSQL += "  ,CAST(ORGAOOFICIALESTADO.dtOrgaoOficialEstadoR AS DATETIME) AS dtOrgaoOficialEstadoR "
            strSQL += "  ,CAST(ORGAOOFICIALELETRONICO.dtOrgaoOficialEletronicoR AS DATETIME) AS dtOrgaoOficialEletronicoR "
            strSQL += "  ,CAST(JORNALGRANDECIRCULACAO.dtJornalGrandeCirculacaoP AS DATETIME) AS dtJornalGrandeCirculacaoP "
            strSQL += "  ,CAST(JORNALLOCAL.dtJornalLocalP AS DATETIME) AS dtJornalLocalP "
            strSQL += "  ,CAST(DIARIOOFICIAL.dtAvisoDiarioOficialP AS DATETIME) AS dtAvisoDiarioOficialP "
            strSQL += "  ,CAST(ORGAOOFICIALESTADO.dtOrgaoOficialEstadoP AS DATETIME) AS dtOrgaoOficialEstadoP "
            strSQL += "  ,CAST(ORGAOOFICIALELETRONICO.dtOrgaoOficialEletronicoP AS DATETIME) AS dtOrgaoOficialEletronicoP "
            ' The divulgation type is the publication type code minus one for codes 2 through 7,
            ' so CODIGO 5 yields 4. With no ELSE, any code above 7 yields NULL. Code 1 never
            ' reaches here because of the WHERE clause.
            strSQL += "  ,CASE TIPO_PUBLICACAO.CODIGO "
            strSQL += "     WHEN 2 "
            strSQL += "        THEN 1 "
            strSQL += "     WHEN 3 "
            strSQL += "        THEN 2 "
            strSQL += "     WHEN 4 "
            strSQL += "        THEN 3 "
            strSQL += "     WHEN 5 "
            strSQL += "        THEN 4 "
            strSQL += "     WHEN 6 "
            strSQL += "        THEN 5 "
            strSQL += "     WHEN 7 "
            strSQL += "        THEN 6 "
            strSQL += "     END AS tpDivulgacao "
            ' The quadro de aviso outlet contributes only its publication date, because its
            ' derived table selects nothing else.
            strSQL += "  ,CAST(QUADROAVISO.dtQuadroAvisoP AS DATETIME) AS dtQuadroAvisoP "
            ' Validity dates come from PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA of each outlet row and
            ' are NULL when no TEMP row joins.
            strSQL += "  ,CAST(ORGAOOFICIAL.dtVigenciaOrgao AS DATETIME) AS dtVigenciaOrgao "
            strSQL += "  ,CAST(JORNALGRANDECIRCULACAO.dtVigenciaJornalGrandeCirculacao AS DATETIME) AS dtVigenciaJornalGrandeCirculacao "
            strSQL += "  ,CAST(JORNALLOCAL.dtVigenciaJornalLocal AS DATETIME) AS dtVigenciaJornalLocal "
            strSQL += "  ,CAST(DIARIOOFICIAL.dtVigenciaDiarioOficial AS DATETIME) AS dtVigenciaDiarioOficial "
            strSQL += "  ,CAST(ORGAOOFICIALESTADO.dtVigenciaOrgaoOficialEstado AS DATETIME) AS dtVigenciaOrgaoOficialEstado "
            strSQL += "  ,CAST(ORGAOOFICIALELETRONICO.dtVigenciaOrgaoOficialEletronico AS DATETIME) AS dtVigenciaOrgaoOficialEletronico "
            ' The ata number and year come from the ATA row matched on both year and number, and
            ' are 0 when the publication names no matching ata.
            strSQL += "  ,COALESCE(ATA.nrAta, 0) AS nrAta "
            strSQL += "  ,COALESCE(ATA.dtAnoAta, 0) AS dtAnoAta "
            strSQL += "  ,COALESCE(MURALPUBLICO.CDMURALPUBLICO, 0) AS cdMuralPublico "
            strSQL += "  ,CAST(MURALPUBLICO.dtVigenciaMuralPublico AS DATETIME) AS dtVigenciaMuralPublico "
            strSQL += "  ,CAST(MURALPUBLICO.dtMuralPublicoR AS DATETIME) AS dtMuralPublicoR "
            strSQL += "  ,CAST(MURALPUBLICO.dtMuralPublicoP AS DATETIME) AS dtMuralPublicoP "
            strSQL += "  ,COALESCE(DIARIOJUSTICA.CDDIARIOJUSTICA, 0) AS cdDiarioJustica "
            strSQL += "  ,CAST(DIARIOJUSTICA.dtVigenciaDiarioJustica AS DATETIME) AS dtVigenciaDiarioJustica "
            strSQL += "  ,CAST(DIARIOJUSTICA.dtDiarioJusticaR AS DATETIME) AS dtDiarioJusticaR "
            strSQL += "  ,CAST(DIARIOJUSTICA.dtDiarioJusticaP AS DATETIME) AS dtDiarioJusticaP "
            strSQL += "  ,COALESCE(DIARIOASSEMBLEIA.CDDIARIOASSEMBLEIA, 0) AS cdDiarioAssembleia "
            strSQL += "  ,CAST(DIARIOASSEMBLEIA.dtVigenciaDiarioAssembleia AS DATETIME) AS dtVigenciaDiarioAssembleia "
            strSQL += "  ,CAST(DIARIOASSEMBLEIA.dtDiarioAssembleiaR AS DATETIME) AS dtDiarioAssembleiaR "
            strSQL += "  ,CAST(DIARIOASSEMBLEIA.dtDiarioAssembleiaP AS DATETIME) AS dtDiarioAssembleiaP "
            strSQL += "  ,COALESCE(DIARIOOFICIALTRIBUNAL.CDDIARIOOFICIALTRIBUNAL, 0) AS cdDiarioOficialTribunal "
            ' The tribunal validity column is named dtVigenciaDiarioElecTribConta, not following
            ' the pattern of the other outlets. The UNION branch must use this exact position and
            ' name.
            strSQL += "  ,CAST(DIARIOOFICIALTRIBUNAL.dtVigenciaDiarioElecTribConta AS DATETIME) AS dtVigenciaDiarioElecTribConta "
            strSQL += "  ,CAST(DIARIOOFICIALTRIBUNAL.dtDiarioOficialTribunalR AS DATETIME) AS dtDiarioOficialTribunalR "
            strSQL += "  ,CAST(DIARIOOFICIALTRIBUNAL.dtDiarioOficialTribunalP AS DATETIME) AS dtDiarioOficialTribunalP "
            ' The rescission number is taken from CONTRATO only for publication type 7, and is 0
            ' for every other type even when a contract joins.
            strSQL += "  ,CASE  "
            strSQL += "     WHEN TIPO_PUBLICACAO.CODIGO = 7 "
            strSQL += "        THEN COALESCE(CONTRATO.nrRescisao, 0) "
            strSQL += "     ELSE 0 "
            strSQL += "     END AS nrRescisao "
            strSQL += "  ,COALESCE(DIARIOJUSTICAELETRONICO.CDDIARIOJUSTICAELETRONICO, 0) AS cdDiarioJusticaEletronico "
            strSQL += "  ,CAST(DIARIOJUSTICAELETRONICO.dtVigenciaDiarioJusticaEletronico AS DATETIME) AS dtVigenciaDiarioJusticaEletronico "
            strSQL += "  ,CAST(DIARIOJUSTICAELETRONICO.dtDiarioJusticaEletronicoR AS DATETIME) AS dtDiarioJusticaEletronicoR "
            strSQL += "  ,CAST(DIARIOJUSTICAELETRONICO.dtDiarioJusticaEletronicoP AS DATETIME) AS dtDiarioJusticaEletronicoP "
            ' Both UNION branches emit the constant 1 here, so nrVersao does not distinguish the
            ' two sources; ORIGEM does.
            strSQL += "  ,1 AS nrVersao "
            strSQL += " FROM PUBLICACAO "
            ' This is an inner join, so a publication whose ID_TIPO_PUBLICACAO has no
            ' TIPO_PUBLICACAO row is left out of the view entirely.
            strSQL += " INNER JOIN TIPO_PUBLICACAO ON TIPO_PUBLICACAO.ID = PUBLICACAO.ID_TIPO_PUBLICACAO "

            '--------------------------------------------------------------------
            ' JORNAL LOCAL
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            ' Every outlet derived table has the same shape. It takes PUBLICACAO_ORGAO rows whose
            ' type identifier matches one value, then joins to the publication by ID_PUBLICACAO.
            ' Because of this, a publication with two rows of the same outlet produces two view
            ' rows.
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDJORNALLOCAL "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTJORNALLOCALP "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTJORNALLOCALR "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAJORNALLOCAL "
            strSQL += "     ,FORNECEDOR.NMFANTASIA AS NMJORNALLOCAL "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            ' The TEMP record is left-joined, so an outlet row without one still yields its
            ' remessa and publication dates, with the supplier code and validity NULL.
            strSQL += "  LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
            strSQL += "  LEFT JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR "
            ' The EXISTS test keeps only organ rows whose type record has the wanted
            ' CDIDENTIFICADOR and a CDUF of 99.
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            ' The compared value is the literal 'PR', which never equals 'SC'. This CASE therefore
            ' always takes its ELSE branch and the local newspaper matches identifier 6.
            strSQL += "           AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = CASE 'PR' "
            strSQL += "              WHEN 'SC' "
            strSQL += "                 THEN 8 "
            strSQL += "              ELSE 6 "
            strSQL += "              END "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            ' The join key is ID_PUBLICACAO. Publications with no local-newspaper row keep their
            ' row, with this group's columns NULL.
            strSQL += "  ) AS JORNALLOCAL ON JORNALLOCAL.ID_PUBLICACAO = PUBLICACAO.ID "

            '--------------------------------------------------------------------
            ' JORNAL GRANDE CIRCULACAO
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDJORNALGRANDECIRCULACAO "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTJORNALGRANDECIRCULACAOP "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTJORNALGRANDECIRCULACAOR "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAJORNALGRANDECIRCULACAO "
            strSQL += "     ,FORNECEDOR.NMFANTASIA AS NMJORNALGRANDECIRCULACAO "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            strSQL += "  LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
            strSQL += "  LEFT JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR "
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "           AND ( "
            ' With the literal 'PR', the outer CASE always takes its ELSE branch. The expression
            ' is therefore 1 only for identifier 5, and identifiers 6 and 7 never count here.
            strSQL += "              CASE 'PR' "
            strSQL += "                 WHEN 'SC' "
            strSQL += "                    THEN CASE  "
            strSQL += "                          WHEN TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR IN ( "
            strSQL += "                                5 "
            strSQL += "                                ,6 "
            strSQL += "                                ,7 "
            strSQL += "                                ) "
            strSQL += "                             THEN 1 "
            strSQL += "                          ELSE 0 "
            strSQL += "                          END "
            strSQL += "                 ELSE CASE  "
            strSQL += "                       WHEN TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 5 "
            strSQL += "                          THEN 1 "
            strSQL += "                       ELSE 0 "
            strSQL += "                       END "
            strSQL += "                 END "
            strSQL += "              ) = 1 "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            ' As with the other outlets, this group is NULL, and its code becomes 0 in the outer
            ' SELECT, when no identifier-5 row exists.
            strSQL += "  ) AS JORNALGRANDECIRCULACAO ON JORNALGRANDECIRCULACAO.ID_PUBLICACAO = PUBLICACAO.ID "

            '--------------------------------------------------------------------
            ' DIÁRIO OFICIAL
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            ' The Diário Oficial uses identifier 1 and does not join FORNECEDOR, since only its
            ' code and dates are exposed.
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOOFICIAL "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTAVISODIARIOOFICIALP "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTAVISODIARIOOFICIALR "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOOFICIAL "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            strSQL += "  LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "           AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 1 "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            strSQL += "  ) AS DIARIOOFICIAL ON DIARIOOFICIAL.ID_PUBLICACAO = PUBLICACAO.ID "

            '--------------------------------------------------------------------
            ' ÓRGÃO OFICIAL DO ESTADO
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            ' The state official organ uses identifier 2, with the same columns as the Diário
            ' Oficial group.
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDORGAOOFICIALESTADO "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTORGAOOFICIALESTADOP "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTORGAOOFICIALESTADOR "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAORGAOOFICIALESTADO "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            strSQL += "  LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "           AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 2 "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            strSQL += "  ) AS ORGAOOFICIALESTADO ON ORGAOOFICIALESTADO.ID_PUBLICACAO = PUBLICACAO.ID "

            '--------------------------------------------------------------------
            ' ÓRGÃO OFICIAL
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            ' The identifier-3 outlet is aliased with the names the outer SELECT reads (cdOrgao,
            ' dtDivulgacao, NMORGAO), so it supplies the view's general divulgation columns.
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS cdOrgao "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS dtDivulgacao "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_REMESSA AS dtDivulgacaoOrgaoR "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS dtVigenciaOrgao "
            strSQL += "     ,FORNECEDOR.NMFANTASIA AS NMORGAO "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            strSQL += "  LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
            strSQL += "  LEFT JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR "
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "           AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 3 "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            strSQL += "  ) AS ORGAOOFICIAL ON ORGAOOFICIAL.ID_PUBLICACAO = PUBLICACAO.ID "

            '--------------------------------------------------------------------
            ' ÓRGÃO OFICIAL ELETRÔNICO
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            ' The electronic official organ uses identifier 4.
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDORGAOOFICIALELETRONICO "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTORGAOOFICIALELETRONICOP "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTORGAOOFICIALELETRONICOR "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAORGAOOFICIALELETRONICO "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            strSQL += "  LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "           AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 4 "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            strSQL += "  ) AS ORGAOOFICIALELETRONICO ON ORGAOOFICIALELETRONICO.ID_PUBLICACAO = PUBLICACAO.ID "

            '--------------------------------------------------------------------
            ' MURAL PÚBLICO
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDMURALPUBLICO "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTMURALPUBLICOP "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTMURALPUBLICOR "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAMURALPUBLICO "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            strSQL += "  LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            ' The literal 'PR' again forces the ELSE branch, so the mural público matches
            ' identifier 7.
            strSQL += "           AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = CASE 'PR' "
            strSQL += "              WHEN 'SC' "
            strSQL += "                 THEN 9 "
            strSQL += "              ELSE 7 "
            strSQL += "              END "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            strSQL += "  ) AS MURALPUBLICO ON MURALPUBLICO.ID_PUBLICACAO = PUBLICACAO.ID "

            '--------------------------------------------------------------------
            ' DIÁRIO DA JUSTIÇA
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            ' The Diário da Justiça uses identifier 11.
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOJUSTICA "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOJUSTICAP "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOJUSTICAR "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOJUSTICA "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            strSQL += "  LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "           AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 11 "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            strSQL += "  ) AS DIARIOJUSTICA ON DIARIOJUSTICA.ID_PUBLICACAO = PUBLICACAO.ID "

            '--------------------------------------------------------------------
            ' DIÁRIO DA ASSEMBLÉIA
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            ' The Diário da Assembleia uses identifier 12.
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOASSEMBLEIA "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOASSEMBLEIAP "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOASSEMBLEIAR "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOASSEMBLEIA "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            strSQL += "  LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "           AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 12 "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            strSQL += "  ) AS DIARIOASSEMBLEIA ON DIARIOASSEMBLEIA.ID_PUBLICACAO = PUBLICACAO.ID "

            '--------------------------------------------------------------------
            ' DIÁRIO OFICIAL DO TRIBUNAL
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            ' The tribunal diary uses identifier 13, and its validity is aliased
            ' DTVIGENCIADIARIOELECTRIBCONTA to match the outer column.
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOOFICIALTRIBUNAL "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOOFICIALTRIBUNALP "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOOFICIALTRIBUNALR "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOELECTRIBCONTA "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            strSQL += "  LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "           AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 13 "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            strSQL += "  ) AS DIARIOOFICIALTRIBUNAL ON DIARIOOFICIALTRIBUNAL.ID_PUBLICACAO = PUBLICACAO.ID "

            '--------------------------------------------------------------------
            ' DIÁRIO DA JUSTIÇA ELETRÔNICO
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            ' The electronic Diário da Justiça uses identifier 9.
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOJUSTICAELETRONICO "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOJUSTICAELETRONICOP "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOJUSTICAELETRONICOR "
            strSQL += "     ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOJUSTICAELETRONICO "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            strSQL += "  LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "           AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 9 "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            strSQL += "  ) AS DIARIOJUSTICAELETRONICO ON DIARIOJUSTICAELETRONICO.ID_PUBLICACAO = PUBLICACAO.ID "

            '--------------------------------------------------------------------
            ' QUADRO DE AVISO
            '--------------------------------------------------------------------
            strSQL += " LEFT JOIN ( "
            ' This group skips PUBLICACAO_ORGAO_TEMP, so it has no supplier code or validity, only
            ' the publication date.
            strSQL += "  SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
            strSQL += "     ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTQUADROAVISOP "
            strSQL += "  FROM PUBLICACAO_ORGAO "
            strSQL += "  WHERE EXISTS ( "
            strSQL += "        SELECT PKID "
            strSQL += "        FROM TIPOORGAOOFICIALPUBLICACAO "
            strSQL += "        WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
            ' The literal 'PR' forces the ELSE branch, so the quadro de aviso matches identifier
            ' 8.
            strSQL += "           AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = CASE 'PR' "
            strSQL += "              WHEN 'SC' "
            strSQL += "                 THEN 10 "
            strSQL += "              ELSE 8 "
            strSQL += "              END "
            strSQL += "           AND CDUF = 99 "
            strSQL += "        ) "
            strSQL += "  ) AS QUADROAVISO ON QUADROAVISO.ID_PUBLICACAO = PUBLICACAO.ID "

            ' The instrument is optional. Without it, the instrument columns fall to 0 and the
            ' CONTRATO join below cannot match.
            strSQL += " LEFT JOIN INSTRUMENTOCONTRATUAL ON INSTRUMENTOCONTRATUAL.ID = PUBLICACAO.ID_INSTRUMENTO_CONTRATUAL "
            ' The amendment is looked up by primary key. Its number is only used for type 4
            ' publications.
            strSQL += " LEFT JOIN TERMOADITIVO ON TERMOADITIVO.PKID = PUBLICACAO.ID_TERMO_ADITIVO "
            ' An ata matches only when both year and number agree with the publication's ANO_ATA
            ' and NUMERO_ATA.
            strSQL += " LEFT JOIN ATA ON ATA.DTANOATA = PUBLICACAO.ANO_ATA "
            strSQL += "  AND ATA.NRATA = PUBLICACAO.NUMERO_ATA "
            ' The ata amendment is looked up by primary key. Its number is only used for type 6
            ' publications.
            strSQL += " LEFT JOIN TERMO_ADITIVO_ATA ON TERMO_ADITIVO_ATA.PKID = PUBLICACAO.ID_TERMO_ADITIVO_ATA "
            ' CONTRATO is reached through the instrument's year, number and management unit, all
            ' three required. Its rescission number is used only for type 7.
            strSQL += " LEFT JOIN CONTRATO ON CONTRATO.dtAnoInstrumentoContratual = INSTRUMENTOCONTRATUAL.dtAnoInstrumentoContratual "
            strSQL += "  AND CONTRATO.nrInstrumentoContratual = INSTRUMENTOCONTRATUAL.nrInstrumentoContratual "
            strSQL += "  AND CONTRATO.cdUnidadeGestora = INSTRUMENTOCONTRATUAL.cdUnidadeGestora "
            ' Type 1 publications are excluded from the view altogether.
            strSQL += " WHERE TIPO_PUBLICACAO.CODIGO <> 1 "

            ' Only an exact "PR" adds the second branch. Any other UF creates a view holding only
            ' the rows built above.
            If parUF = "PR" Then
                ' UNION ALL keeps duplicates and matches columns by position, taking names from
                ' the first SELECT. Every column below must stay in the same order and count as
                ' the list above.
                strSQL += " UNION ALL "
                strSQL += " SELECT 'MELVIREN' AS ORIGEM "
                strSQL += "  ,dtAnoInstrumentoContratual "
                strSQL += "  ,nrInstrumentoContratual "
                strSQL += "  ,tpInstrumentoContratual "
                strSQL += "  ,nrTermoAditivo "
                strSQL += "  ,dtDivulgacao "
                strSQL += "  ,nmOrgao "
                strSQL += "  ,cdOrgao "
                strSQL += "  ,cdUnidadeGestora "
                strSQL += "  ,cdJornalGrandeCirculacao "
                strSQL += "  ,cdJornalLocal "
                strSQL += "  ,cdDiarioOficial "
                strSQL += "  ,cdOrgaoOficialEstado "
                strSQL += "  ,cdOrgaoOficialEletronico "
                strSQL += "  ,dtDivulgacaoOrgaor "
                strSQL += "  ,dtJornalGrandeCirculacaoR "
                strSQL += "  ,dtJornalLocalR "
                strSQL += "  ,dtAvisoDiarioOficialR "
                strSQL += "  ,dtOrgaoOficialEstadoR "
                strSQL += "  ,dtOrgaoOficialEletronicoR "
                strSQL += "  ,dtJornalGrandeCirculacaoP "
                strSQL += "  ,dtJornalLocalP "
                strSQL += "  ,dtAvisoDiarioOficialP "
                strSQL += "  ,dtOrgaoOficialEstadoP "
                strSQL += "  ,dtOrgaoOficialEletronicoP "
                strSQL += "  ,tpDivulgacao "
                strSQL += "  ,dtQuadroAvisoP "
                strSQL += "  ,dtVigenciaOrgao "
                strSQL += "  ,dtVigenciaJornalGrandeCirculacao "
                strSQL += "  ,dtVigenciaJornalLocal "
                strSQL += "  ,dtVigenciaDiarioOficial "
                strSQL += "  ,dtVigenciaOrgaoOficialEstado "
                strSQL += "  ,dtVigenciaOrgaoOficialEletronico "
                strSQL += "  ,nrAta "
                strSQL += "  ,dtAnoAta "
                ' The source table has no columns for these outlets or for the rescission, so the
                ' columns are filled with NULL to keep the positions aligned.
                strSQL += "  ,NULL AS cdMuralPublico "
                strSQL += "  ,NULL AS dtVigenciaMuralPublico "
                strSQL += "  ,NULL AS dtMuralPublicoR "
                strSQL += "  ,NULL AS dtMuralPublicoP "
                strSQL += "  ,NULL AS cdDiarioJustica "
                strSQL += "  ,NULL AS dtVigenciaDiarioJustica "
                strSQL += "  ,NULL AS dtDiarioJusticaR "
                strSQL += "  ,NULL AS dtDiarioJusticaP "
                strSQL += "  ,NULL AS cdDiarioAssembleia "
                strSQL += "  ,NULL AS dtVigenciaDiarioAssembleia "
                strSQL += "  ,NULL AS dtDiarioAssembleiaR "
                strSQL += "  ,NULL AS dtDiarioAssembleiaP "
                strSQL += "  ,NULL AS cdDiarioOficialTribunal "
                strSQL += "  ,NULL AS dtVigenciaDiarioElecTribConta "
                strSQL += "  ,NULL AS dtDiarioOficialTribunalR "
                strSQL += "  ,NULL AS dtDiarioOficialTribunalP "
                strSQL += "  ,NULL AS nrRescisao "
                strSQL += "  ,NULL AS cdDiarioJusticaEletronico "
                strSQL += "  ,NULL AS dtVigenciaDiarioJusticaEletronico "
                strSQL += "  ,NULL AS dtDiarioJusticaEletronicoR "
                strSQL += "  ,NULL AS dtDiarioJusticaEletronicoP "
                strSQL += "  ,1 AS nrVersao "
                ' The database name is derived from the Connect string of glbDatabaseODBCIAPR and
                ' used in a three-part name. The resulting view therefore reads across databases
                ' on the same server.
                strSQL += " FROM " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.LC_DIVULGACAOCONTRATOCREDENCIAMENTO "
            End If

            ' The CREATE VIEW runs with the argument 512, and its Boolean result is not examined
            ' here.
            supExecutaSQL(strSQL, 512, glbDataBaseODBC)

        Catch ex As Exception
            ' The exception is translated through supRetornaErroTraduzido and shown with
            ' supSMsgBox. The Sub then returns normally.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
End Module
