' Three functions each build a SELECT statement in the shared glbSQL variable and return that text
' for the caller to run. The first lists the items of one contract amendment with their old and
' new values. The second lists one process's extra-budget account items. The third returns a
' delivery-location address query for a survey, a bidding process or a contract. Every function
' overwrites glbSQL, so its result must be read before the next build, and parameters are
' concatenated into the SQL as literals. Only funSnapshot_LocalEntrega runs a query itself, to
' choose a fallback.
Imports Torravo.AS.Comum.modASUINovo
Imports Torravo.SU
Imports [AS].GridPaginada
Imports VBLibrary
Imports SULibrary

Partial Public Module modLCWORD

    ''' <summary>
    ''' Builds the item list for one amendment, identified by contract year, contract number and
    ''' amendment number; the function only builds the text and does not run it.
    ''' </summary>
    Function funSnapshot_ItensTermoAditivo(ByVal pdtAnoInstrumentoContratual As Int16, ByVal pNrInstrumentoContratual As Int32, ByVal pNrAditivoContrato As Int32) As String

        glbSQL = "SELECT CONTR.NR_LOTE, CONTR.NR_ITEM, CONTR.CD_MATERIAL, CD_DESPESA, dsCategoriaEconomica AS DS_DESPESA,"
        glbSQL = glbSQL & " CD_FONTE_RECURSO, FONTERECURSO.dsFonteRecurso AS  DS_FONTE_RECURSO,"
        ' COALESCE turns a missing aplicacao into an empty string, while DS_DESPESA and
        ' DS_FONTE_RECURSO, also from LEFT JOINs, can still come back NULL.
        glbSQL = glbSQL & " CD_APLICACAO, COALESCE(CODIGOAPLICACAO.nmAplicacao, '') AS DS_APLICACAO,IO.Descricao_Lote as NM_LOTE,"
        glbSQL = glbSQL & " DSMATERIAL, sgUnidadeMedida AS UNIDADE_MEDIDA,"
        glbSQL = glbSQL & " OPERACAO.dsTipoOperacaoAditivoContrato AS DsTpOperacaoAditivoContrato,"
        ' TERMO.* brings every amendment-item column, including the QT_ITEM_ANTERIOR and
        ' VL_UNITARIO_ANTERIOR values multiplied below.
        glbSQL = glbSQL & " TERMO.*,"
        glbSQL = glbSQL & " PRODUTO.DAMATERIAL, PRODUTO.DSCARACTERISTICA, "
        ' Totals are rounded to two decimals in SQL, e.g. quantity 3 at unit price 10.555 gives
        ' 31.665, returned as 31.67, once for the prior values and once for the current ones.
        glbSQL = glbSQL & " ROUND(TERMO.QT_ITEM_ANTERIOR * TERMO.VL_UNITARIO_ANTERIOR,2) AS VL_TOTAL_ANTERIOR , "
        glbSQL = glbSQL & " ROUND(TERMO.QT_ITEM * TERMO.VL_UNITARIO,2) AS VL_TOTAL "

        ' The inner join keeps only amendment items that point to an existing contract item
        ' through FK_CONTRATO_ITEM.
        glbSQL = glbSQL & " FROM TERMO_ADITIVO_ITEM as TERMO INNER JOIN CONTRATO_ITEM AS CONTR"
        glbSQL = glbSQL & "     ON TERMO.FK_CONTRATO_ITEM = CONTR.PKID"
        ' The expense, economic category, funding source and aplicacao lookups are LEFT JOINs
        ' keyed by the contract year, so a missing budget row still leaves the item in the result.
        glbSQL = glbSQL & " LEFT JOIN DESPESA"
        glbSQL = glbSQL & "     ON CONTR.DT_ANO_INSTRUMENTO_CONTRATUAL = DESPESA.dtAno"
        glbSQL = glbSQL & "     AND CONTR.CD_DESPESA = DESPESA.cdDespesa"
        glbSQL = glbSQL & " LEFT JOIN CATEGORIAECONOMICA"
        glbSQL = glbSQL & "     ON DESPESA.dtAno = CATEGORIAECONOMICA.dtAno"
        glbSQL = glbSQL & "     AND DESPESA.cdCategoriaEconomica = CATEGORIAECONOMICA.cdCategoriaEconomica"
        glbSQL = glbSQL & " LEFT JOIN FONTERECURSO"
        glbSQL = glbSQL & "     ON DESPESA.dtAno = FONTERECURSO.dtAno"
        glbSQL = glbSQL & "     AND DESPESA.cdFonteRecurso = FONTERECURSO.cdFonteRecurso"
        glbSQL = glbSQL & " LEFT JOIN CODIGOAPLICACAO"
        glbSQL = glbSQL & "     ON DESPESA.dtAno = CODIGOAPLICACAO.dtAno"
        glbSQL = glbSQL & "     AND DESPESA.cdAplicacao = CODIGOAPLICACAO.cdAplicacao"
        ' From here the joins are INNER. An item is dropped when its process has no
        ' PROCESSOLICITATORIO row or no InsCon_Item row matching the same lote, item and material.
        ' It is also dropped when its product, unit of measure or amendment type is missing.
        glbSQL = glbSQL & " inner join ProcessoLicitatorio PL on PL.dtAnoProcesso = CONTR.DT_ANO_PROCESSO"
        glbSQL = glbSQL & "                                and PL.nrProcesso = CONTR.NR_PROCESSO"
        glbSQL = glbSQL & "                                and PL.cdTipoProcesso = CONTR.CD_TIPO_PROCESSO"
        glbSQL = glbSQL & " INNER JOIN InsCon_Item IO on IO.ID_ProcessoLicitatorio = PL.PKID"
        glbSQL = glbSQL & "     AND CONTR.NR_LOTE = IO.Numero_Lote"
        glbSQL = glbSQL & "     AND CONTR.NR_ITEM = IO.Numero_Item"
        glbSQL = glbSQL & "     AND CONTR.CD_MATERIAL = IO.Codigo_Material"
        glbSQL = glbSQL & " INNER JOIN PRODUTO"
        glbSQL = glbSQL & "     ON CONTR.CD_MATERIAL = PRODUTO.cdMaterial"
        glbSQL = glbSQL & " INNER JOIN UNIDADEMEDIDA"
        glbSQL = glbSQL & "     ON PRODUTO.cdUnidadeMedida = UNIDADEMEDIDA.cdUnidadeMedida"
        ' If one amendment has several rows in TERMOADITIVOxTIPOADITIVO for the same UG, year and
        ' contract, each item is repeated once per row, each with its own operation description.
        glbSQL = glbSQL & " INNER JOIN TERMOADITIVOxTIPOADITIVO TAxTA ON TAxTA.cdUnidadeGestora = CONTR.CD_UG"
        glbSQL = glbSQL & "                                              AND TAxTA.dtAnoInstrumentoContratual = CONTR.DT_ANO_INSTRUMENTO_CONTRATUAL"
        glbSQL = glbSQL & "                                    AND TAxTA.nrInstrumentoContratual = CONTR.NR_INSTRUMENTO_CONTRATUAL"
        glbSQL = glbSQL & "                                    AND TAxTA.nrTermoAditivo = TERMO.NR_TERMO_ADITIVO"
        glbSQL = glbSQL & " INNER JOIN TIPOOPERACAOADITIVOCONTRATO OPERACAO ON OPERACAO.idTipoOperacaoAditivoContrato = TAxTA.cdTermoAditivoTCE "
        ' The parameters are Int16 and Int32, so the concatenated WHERE values are always plain
        ' numbers.
        glbSQL = glbSQL & " WHERE CONTR.DT_ANO_INSTRUMENTO_CONTRATUAL = " & pdtAnoInstrumentoContratual
        glbSQL = glbSQL & "   AND CONTR.NR_INSTRUMENTO_CONTRATUAL = " & pNrInstrumentoContratual
        glbSQL = glbSQL & "   AND TERMO.NR_TERMO_ADITIVO = " & pNrAditivoContrato


        ' Assigning to the function name sets the return value; the same text also stays in
        ' glbSQL.
        funSnapshot_ItensTermoAditivo = glbSQL

    End Function

    ''' <summary>
    ''' The parameters are untyped, so each argument is inserted into the SQL as its string form, as
    ''' passed. The function lists the items of one process's extra-budget accounts.
    ''' </summary>
    Function funSnapshot_ItensContaExtraOrcamentaria(ByVal pdtAnoProcesso, ByVal pNrProcesso, ByVal pcdTipoProcesso, ByVal pcdTipoModalidade) As String
        Try

            ' DISTINCT removes the repeated rows that the comma-style joins below can produce.
            glbSQL = "SELECT DISTINCT I.dtAnoProcesso, I.nrProcesso, I.cdTipoProcesso, I.cdTipoModalidade,"
            ' Codes are zero-padded to four characters, e.g. 12 becomes '000012' and then '0012'.
            ' Longer codes keep only their last four digits, e.g. 12345 gives '2345'.
            glbSQL = glbSQL & "             RIGHT('0000' + Cast(PROCESSOLICITATORIO.cdUnidadeGestora AS VARCHAR), 4) AS cdUnidadeGestora,"
            glbSQL = glbSQL & "             RIGHT('0000' + Cast(I.cdUG AS VARCHAR), 4) AS cdUG, "
            glbSQL = glbSQL & "             U.dsUnidadeGestora as dsUG, "
            ' The process's UG description comes from that UG's most recent year, whatever the
            ' process year. The item UG (U) instead uses the latest year not after the process
            ' year.
            glbSQL = glbSQL & "             (SELECT TOP 1 UGxP.dsUnidadeGestora FROM UNIDADEGESTORA UGxP "
            glbSQL = glbSQL & "              WHERE UGxP.cdUnidadeGestora = PROCESSOLICITATORIO.cdUnidadeGestora "
            glbSQL = glbSQL & "              ORDER BY UGxP.dtAno DESC) as dsUnidadeGestora, "
            glbSQL = glbSQL & "             I.cdConta, i.lote, I.nrItem, I.cdmaterial, I.qtdeItem,"
            glbSQL = glbSQL & "             P.dsRecurso AS dsConta, "
            glbSQL = glbSQL & "             PRODUTO.daMaterial "
            ' Tables are joined by the WHERE conditions, which act as inner joins, so an item
            ' without a matching account, UG, product or process is left out.
            glbSQL = glbSQL & " FROM ItemContaExtra I,"
            glbSQL = glbSQL & "   ProcessoExtraOrcamentario P,"
            glbSQL = glbSQL & "   UNIDADEGESTORA U, "
            glbSQL = glbSQL & "   Produto, "
            glbSQL = glbSQL & "   PROCESSOLICITATORIO "
            glbSQL = glbSQL & " WHERE I.dtAnoProcesso = P.dtAnoProcesso "
            glbSQL = glbSQL & "    AND I.nrProcesso = P.nrProcesso "
            glbSQL = glbSQL & "    AND I.cdTipoProcesso = P.cdTipoProcesso "
            glbSQL = glbSQL & "    AND I.cdTipoModalidade = P.cdTipoModalidade "
            glbSQL = glbSQL & "    AND I.cdConta = P.cdConta "
            glbSQL = glbSQL & "    AND I.cdUG = U.cdUnidadeGestora "
            ' With UG rows for 2019, 2021 and 2023 and a process year of 2022, MAX picks 2021, so
            ' exactly one UG year row joins per item.
            glbSQL = glbSQL & "    AND U.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL = glbSQL & "                   WHERE UG2.cdUnidadeGestora =  U.cdUnidadeGestora"
            glbSQL = glbSQL & "                     AND UG2.dtAno <= " & pdtAnoProcesso
            glbSQL = glbSQL & "                  ) "
            glbSQL = glbSQL & "    AND I.dtAnoProcesso = PROCESSOLICITATORIO.dtAnoProcesso"
            glbSQL = glbSQL & "    AND I.nrProcesso = PROCESSOLICITATORIO.nrProcesso"
            glbSQL = glbSQL & "    AND I.cdTipoProcesso = PROCESSOLICITATORIO.cdTipoProcesso"
            glbSQL = glbSQL & "    AND I.cdMaterial = PRODUTO.cdMaterial"
            glbSQL = glbSQL & "    AND I.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & "    AND I.nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & "    AND I.cdTipoProcesso = " & pcdTipoProcesso
            glbSQL = glbSQL & "    AND I.cdTipoModalidade = " & pcdTipoModalidade

            Return glbSQL

        Catch ex As Exception
            ' On an exception the translated error is shown and the function ends without a
            ' Return, so the caller receives Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' pTipo chooses the table that holds cdLocalEntrega: PROCESSOPESQUISA, PROCESSOLICITATORIO or
    ''' INSTRUMENTOCONTRATUAL. The address columns and joins are the same in every branch.
    ''' </summary>
    Function funSnapshot_LocalEntrega(ByVal pTipo As Int16, ByVal pDtAno As Int16, ByVal pNumero As Int32, Optional ByVal pUnidadeGestora? As Int32 = Nothing) As String

        ' Every runtime error, including the Throw in the contract branch, jumps to L1.
        On Error GoTo L1

        Select Case pTipo
            Case eTpProcesso.Pesquisa
                glbSQL = "SELECT L.*, PAIS.NMPAIS, U.NMUF, M.NMMUNICIPIO, O.NMLOGRADOURO, G.DSSEGMENTO, G.CDBAIRRO, B.NMBAIRRO, "
                ' The CEP is padded to eight digits and split 5-3, e.g. 1310100 becomes '01310100'
                ' and then '01310-100'; a CEP of 0 gives an empty string.
                glbSQL = glbSQL & " (CASE G.CDCEP WHEN 0 THEN ''"
                glbSQL = glbSQL & " ELSE LEFT((Right('00000000' + Cast(G.CDCEP AS VARCHAR), 8)), 5) + '-' + RIGHT((Right('00000000' + Cast(G.CDCEP AS VARCHAR), 8)), 3) END) AS CDCEP"
                ' The inner join with LOCALENTREGA yields no row when the survey has no matching
                ' location code.
                glbSQL = glbSQL & " FROM PROCESSOPESQUISA AS P INNER JOIN LOCALENTREGA AS L ON P.cdLocalEntrega = L.cdLocalEntrega"
                glbSQL = glbSQL & " LEFT JOIN PAIS ON  L.CDPAIS = PAIS.CDPAIS"
                glbSQL = glbSQL & " LEFT JOIN UNIDADEFEDERACAO AS U ON L.CDPAIS = U.CDPAIS AND L.CDUF = U.CDUF"
                glbSQL = glbSQL & " LEFT JOIN MUNICIPIO AS M ON L.CDPAIS = M.CDPAIS"
                glbSQL = glbSQL & "             AND L.CDUF = M.CDUF"
                glbSQL = glbSQL & "             AND L.CDMUNICIPIO = M.CDMUNICIPIO"
                glbSQL = glbSQL & " LEFT JOIN  LOGRADOURO AS O ON L.CDPAIS = O.CDPAIS"
                glbSQL = glbSQL & "             AND L.CDUF = O.CDUF"
                glbSQL = glbSQL & "             AND L.CDMUNICIPIO = O.CDMUNICIPIO"
                glbSQL = glbSQL & "             AND L.CDLOGRADOURO = O.CDLOGRADOURO"
                glbSQL = glbSQL & " LEFT JOIN  POSICAOLOGRADOURO AS G ON L.CDPAIS = G.CDPAIS"
                glbSQL = glbSQL & "             AND L.CDUF = G.CDUF"
                glbSQL = glbSQL & "             AND L.CDMUNICIPIO = G.CDMUNICIPIO"
                glbSQL = glbSQL & "             AND L.CDLOGRADOURO = G.CDLOGRADOURO"
                glbSQL = glbSQL & "             AND L.NRSEGMENTO = G.NRSEGMENTO"
                ' The neighbourhood is joined through the street segment G, so NMBAIRRO is NULL
                ' whenever the segment is missing.
                glbSQL = glbSQL & " LEFT JOIN BAIRRO AS B ON  G.CDPAIS = B.CDPAIS"
                glbSQL = glbSQL & "             AND G.CDUF = B.CDUF"
                glbSQL = glbSQL & "             AND G.CDMUNICIPIO = B.CDMUNICIPIO"
                glbSQL = glbSQL & "             AND G.CDBAIRRO = B.CDBAIRRO"
                glbSQL = glbSQL & " WHERE P.DTANOPESQUISA = " & pDtAno
                glbSQL = glbSQL & " AND P.NRPESQUISA = " & pNumero

            Case eTpProcesso.Licitacao
                glbSQL = "SELECT L.*, PAIS.NMPAIS, U.NMUF, M.NMMUNICIPIO, O.NMLOGRADOURO, G.DSSEGMENTO, G.CDBAIRRO, B.NMBAIRRO, "
                glbSQL = glbSQL & " (CASE G.CDCEP WHEN 0 THEN ''"
                glbSQL = glbSQL & " ELSE LEFT((Right('00000000' + Cast(G.CDCEP AS VARCHAR), 8)), 5) + '-' + RIGHT((Right('00000000' + Cast(G.CDCEP AS VARCHAR), 8)), 3) END ) AS CDCEP"
                glbSQL = glbSQL & " FROM PROCESSOLICITATORIO AS P INNER JOIN LOCALENTREGA AS L ON P.cdLocalEntrega = L.cdLocalEntrega"
                glbSQL = glbSQL & " LEFT JOIN PAIS ON  L.CDPAIS = PAIS.CDPAIS"
                glbSQL = glbSQL & " LEFT JOIN UNIDADEFEDERACAO AS U ON L.CDPAIS = U.CDPAIS AND L.CDUF = U.CDUF"
                glbSQL = glbSQL & " LEFT JOIN MUNICIPIO AS M ON L.CDPAIS = M.CDPAIS"
                glbSQL = glbSQL & "             AND L.CDUF = M.CDUF"
                glbSQL = glbSQL & "             AND L.CDMUNICIPIO = M.CDMUNICIPIO"
                glbSQL = glbSQL & " LEFT JOIN  LOGRADOURO AS O ON L.CDPAIS = O.CDPAIS"
                glbSQL = glbSQL & "             AND L.CDUF = O.CDUF"
                glbSQL = glbSQL & "             AND L.CDMUNICIPIO = O.CDMUNICIPIO"
                glbSQL = glbSQL & "             AND L.CDLOGRADOURO = O.CDLOGRADOURO"
                glbSQL = glbSQL & " LEFT JOIN  POSICAOLOGRADOURO AS G ON L.CDPAIS = G.CDPAIS"
                glbSQL = glbSQL & "             AND L.CDUF = G.CDUF"
                glbSQL = glbSQL & "             AND L.CDMUNICIPIO = G.CDMUNICIPIO"
                glbSQL = glbSQL & "             AND L.CDLOGRADOURO = G.CDLOGRADOURO"
                glbSQL = glbSQL & "             AND L.NRSEGMENTO = G.NRSEGMENTO"
                glbSQL = glbSQL & " LEFT JOIN BAIRRO AS B ON  G.CDPAIS = B.CDPAIS"
                glbSQL = glbSQL & "             AND G.CDUF = B.CDUF"
                glbSQL = glbSQL & "             AND G.CDMUNICIPIO = B.CDMUNICIPIO"
                glbSQL = glbSQL & "             AND G.CDBAIRRO = B.CDBAIRRO"
                glbSQL = glbSQL & " WHERE P.DTANOPROCESSO = " & pDtAno
                glbSQL = glbSQL & " AND P.NRPROCESSO = " & pNumero

                Dim vObjRs As DAORecordset

                ' The address query is run here. If it returns no rows, glbSQL is replaced by a
                ' query with the same column names, all empty except DSLOCALENTREGA, taken from
                ' the process's free-text LOCALENTREGA column. If the recordset cannot be created,
                ' the address query is kept unchanged.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, vObjRs) Then
                    If vObjRs.EOF = True Then

                        glbSQL = "SELECT '' AS CDLOCALENTREGA, LOCALENTREGA AS DSLOCALENTREGA,"
                        glbSQL = glbSQL & " '' AS CDPAIS, '' AS CDUF, '' AS CDMUNICIPIO, '' AS CDLOGRADOURO,"
                        glbSQL = glbSQL & " '' AS NRSEGMENTO, '' AS NRIMOVEL, '' AS DSCOMPLEMENTO, '' AS NRTELEFONE, "
                        glbSQL = glbSQL & " '' AS NMPAIS, '' AS NMUF, '' AS NMMUNICIPIO, '' AS NMLOGRADOURO, "
                        glbSQL = glbSQL & " '' AS DSSEGMENTO, '' AS CDBAIRRO, '' AS NMBAIRRO, '' AS CDCEP"
                        glbSQL = glbSQL & " FROM PROCESSOLICITATORIO"
                        glbSQL = glbSQL & " WHERE DTANOPROCESSO = " & pDtAno
                        glbSQL = glbSQL & " AND NRPROCESSO = " & pNumero

                    End If

                    ' Close runs only when supCreateRecordset succeeded, because only then is
                    ' vObjRs opened.
                    vObjRs.Close()
                End If

            ' Both contract kinds share this branch. The numeric value of pTipo itself is then
            ' compared with TPINSTRUMENTOCONTRATUAL, so the two kinds select different
            ' instruments.
            Case eTpProcesso.Contrato, eTpProcesso.ContratoAF

                ' Contracts are also filtered by unit, so a missing pUnidadeGestora raises an
                ' exception. Because of On Error, the error is shown at L1 rather than passed to
                ' the caller.
                If Not pUnidadeGestora.HasValue Then Throw New Exception("Parâmetro da Unidade Gestora não informado")

                glbSQL = "SELECT L.*, PAIS.NMPAIS, U.NMUF, M.NMMUNICIPIO, O.NMLOGRADOURO, G.DSSEGMENTO, G.CDBAIRRO, B.NMBAIRRO, "
                glbSQL = glbSQL & " (CASE G.CDCEP WHEN 0 THEN ''"
                glbSQL = glbSQL & " ELSE LEFT((Right('00000000' + Cast(G.CDCEP AS VARCHAR), 8)), 5) + '-' + RIGHT((Right('00000000' + Cast(G.CDCEP AS VARCHAR), 8)), 3) END ) AS CDCEP"
                glbSQL = glbSQL & " FROM INSTRUMENTOCONTRATUAL AS I INNER JOIN LOCALENTREGA AS L ON I.cdLocalEntrega = L.cdLocalEntrega"
                glbSQL = glbSQL & " LEFT JOIN PAIS ON  L.CDPAIS = PAIS.CDPAIS"
                glbSQL = glbSQL & " LEFT JOIN UNIDADEFEDERACAO AS U ON L.CDPAIS = U.CDPAIS AND L.CDUF = U.CDUF"
                glbSQL = glbSQL & " LEFT JOIN MUNICIPIO AS M ON L.CDPAIS = M.CDPAIS"
                glbSQL = glbSQL & "             AND L.CDUF = M.CDUF"
                glbSQL = glbSQL & "             AND L.CDMUNICIPIO = M.CDMUNICIPIO"
                glbSQL = glbSQL & " LEFT JOIN  LOGRADOURO AS O ON L.CDPAIS = O.CDPAIS"
                glbSQL = glbSQL & "             AND L.CDUF = O.CDUF"
                glbSQL = glbSQL & "             AND L.CDMUNICIPIO = O.CDMUNICIPIO"
                glbSQL = glbSQL & "             AND L.CDLOGRADOURO = O.CDLOGRADOURO"
                glbSQL = glbSQL & " LEFT JOIN  POSICAOLOGRADOURO AS G ON L.CDPAIS = G.CDPAIS"
                glbSQL = glbSQL & "             AND L.CDUF = G.CDUF"
                glbSQL = glbSQL & "             AND L.CDMUNICIPIO = G.CDMUNICIPIO"
                glbSQL = glbSQL & "             AND L.CDLOGRADOURO = G.CDLOGRADOURO"
                glbSQL = glbSQL & "             AND L.NRSEGMENTO = G.NRSEGMENTO"
                glbSQL = glbSQL & " LEFT JOIN BAIRRO AS B ON  G.CDPAIS = B.CDPAIS"
                glbSQL = glbSQL & "             AND G.CDUF = B.CDUF"
                glbSQL = glbSQL & "             AND G.CDMUNICIPIO = B.CDMUNICIPIO"
                glbSQL = glbSQL & "             AND G.CDBAIRRO = B.CDBAIRRO"
                glbSQL = glbSQL & " WHERE I.dtAnoInstrumentoContratual = " & pDtAno
                glbSQL = glbSQL & " AND I.NRINSTRUMENTOCONTRATUAL = " & pNumero
                glbSQL = glbSQL & " AND I.TPINSTRUMENTOCONTRATUAL = " & pTipo
                glbSQL = glbSQL & " and I.cdUnidadeGestora = " & pUnidadeGestora
        End Select

        ' A pTipo matching no Case leaves glbSQL as it was, so the previously built text is
        ' returned.
        Return glbSQL

' L1 is reached only through an error, since Return comes before it. After the message the
' function ends without a value, so the caller gets Nothing.
L1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

End Module
