' Builds SQL query text for the Word document snapshots of expense, extra-budgetary, contract,
' requisition and price-survey process data, and returns the text for the caller to run. Three
' builders write into the shared global glbSQL before returning it, so each call overwrites the
' text left by the previous one. The contract builder also runs a count query itself to decide
' whether to add an item filter. Every builder catches failures, shows the translated error in a
' critical message box, and then returns Nothing instead of query text.
Imports Torravo.AS.Comum
Imports Torravo.VBLibrary
Imports Torravo.SULibrary
Imports System.Windows.Forms

Partial Public Module modLCWORD

    ''' <summary>
    ''' Returns, as an untyped value, a query listing each expense of one price survey with its
    ''' budget classification, organ, managing unit and descriptions. The two keys are appended to
    ''' the text unquoted, so they must already read as SQL numeric literals.
    ''' </summary>
    Function funSnapshot_ProcessoDespesaPesquisa(pdtAnoPesquisa, pnrPesquisa)

        Try
            ' Descriptions for funding source, subprogram, project/activity and economic category
            ' come from correlated scalar subqueries. They are therefore left out of the GROUP BY
            ' below.
            glbSQL = "SELECT    PROCESSODESPESAPESQUISA.dtAnoPesquisa, PROCESSODESPESAPESQUISA.nrPesquisa, PROCESSODESPESAPESQUISA.cdDespesa,"
            glbSQL = glbSQL & " PROCESSODESPESAPESQUISA.cdFonteRecurso, PROCESSODESPESAPESQUISA.dsDespesa, PROCESSODESPESAPESQUISA.vlDespesa,"
            glbSQL = glbSQL & " DESPESA.dtAno, DESPESA.cdFuncao, DESPESA.cdPrograma, DESPESA.cdSubPrograma, DESPESA.cdDestino, DESPESA.cdProjetoAtividade,"
            glbSQL = glbSQL & " DESPESA.cdSubProjetoSubAtividade, DESPESA.cdCategoriaEconomica, DESPESA.inIncorporacaoPatrimonial,"
            glbSQL = glbSQL & " DESPESA.cdUnidadeGestora, DESPESA.cdOrgaoReduzido, ORGAOPESQUISA.nrRequisicao, ORGAOPESQUISA.nrProtocolo, ORGAO.sgOrgao,"
            glbSQL = glbSQL & " UNIDADEGESTORA.DSUNIDADEGESTORA, UNIDADEGESTORA.IDTIPOINSTITUICAO, UNIDADEGESTORA.CDUGTCE, FUNCAO.DSFUNCAO,PROGRAMA.DSPROGRAMA,"
            ' The funding source is matched by the survey year, while the other lookups use the
            ' expense's own budget year.
            glbSQL = glbSQL & " (SELECT DSFONTERECURSO FROM FONTERECURSO WHERE CDFONTERECURSO = PROCESSODESPESAPESQUISA.CDFONTERECURSO"
            glbSQL = glbSQL & "    AND PROCESSODESPESAPESQUISA.DTANOPESQUISA=FONTERECURSO.DTANO) AS DSFONTERECURSO,"
            glbSQL = glbSQL & " (SELECT DSSUBPROGRAMA FROM SUBPROGRAMA WHERE DESPESA.DTANO = SUBPROGRAMA.DTANO"
            glbSQL = glbSQL & "    AND  DESPESA.CDSUBPROGRAMA = SUBPROGRAMA.CDSUBPROGRAMA ) AS DSSUBPROGRAMA,"
            glbSQL = glbSQL & " (SELECT DSPROJETOATIVIDADE FROM PROJETOATIVIDADE WHERE DESPESA.DTANO = PROJETOATIVIDADE.DTANO"
            glbSQL = glbSQL & "    AND DESPESA.CDDESTINO = PROJETOATIVIDADE.CDDESTINO"
            glbSQL = glbSQL & "    AND DESPESA.CDSUBPROJETOSUBATIVIDADE = PROJETOATIVIDADE.CDSUBPROJETOSUBATIVIDADE"
            glbSQL = glbSQL & "    AND DESPESA.CDPROJETOATIVIDADE = PROJETOATIVIDADE.CDPROJETOATIVIDADE) AS DSPROJETOATIVIDADE,"
            glbSQL = glbSQL & " (SELECT DSCATEGORIAECONOMICA FROM CATEGORIAECONOMICA WHERE DESPESA.CDCATEGORIAECONOMICA = CATEGORIAECONOMICA.CDCATEGORIAECONOMICA"
            glbSQL = glbSQL & "    AND DESPESA.DTANO = CATEGORIAECONOMICA.DTANO ) AS DSCATEGORIAECONOMICA,"
            glbSQL = glbSQL & " CODIGOAPLICACAO.IDAPLICACAO, CODIGOAPLICACAO.NMAPLICACAO, CODIGOAPLICACAO.IDVARIAVEL,"
            glbSQL = glbSQL & " ORGAO.cdOrgao, ORGAO.NaOrgao, ORGAO.NmOrgao, ORGAO.nrNivel, ORGAO.cdOrgaoPai, PROCESSODESPESAPESQUISA.cdAplicacao"
            glbSQL = glbSQL & " , DESPESA.CODIGO_DESPESA_PRINCIPAL as cdDespesaPrincipal"
            ' The expense is matched by the survey's exercise year rather than by the survey year,
            ' so a survey can point at budget lines of a different year.
            glbSQL = glbSQL & " FROM PROCESSODESPESAPESQUISA INNER JOIN DESPESA"
            glbSQL = glbSQL & "    ON PROCESSODESPESAPESQUISA.DTANOEXERCICIO = DESPESA.DTANO"
            glbSQL = glbSQL & "    AND PROCESSODESPESAPESQUISA.CDDESPESA = DESPESA.CDDESPESA"
            glbSQL = glbSQL & " INNER JOIN ORGAOPESQUISA"
            glbSQL = glbSQL & "    ON PROCESSODESPESAPESQUISA.DTANOPESQUISA = ORGAOPESQUISA.DTANOPESQUISA"
            glbSQL = glbSQL & "    AND PROCESSODESPESAPESQUISA.NRPESQUISA = ORGAOPESQUISA.NRPESQUISA"
            ' Organ is tied both to the survey's organ and to the expense's organ, so only
            ' expenses that belong to the survey's own organ survive the join.
            glbSQL = glbSQL & " INNER JOIN ORGAO"
            glbSQL = glbSQL & "    ON ORGAOPESQUISA.CDORGAOREDUZIDO = ORGAO.CDORGAOREDUZIDO"
            glbSQL = glbSQL & "    AND ORGAOPESQUISA.DTANOEXERCICIO = ORGAO.DTANO"
            glbSQL = glbSQL & "    AND DESPESA.CDORGAOREDUZIDO = ORGAO.CDORGAOREDUZIDO"
            glbSQL = glbSQL & "    AND DESPESA.DTANO = ORGAO.DTANO"
            ' Picks the managing-unit row for the latest year not after the expense year. For
            ' example, if rows exist for years Y-3, Y-1 and Y+1, an expense of year Y gets the Y-1
            ' row.
            glbSQL = glbSQL & " INNER JOIN UNIDADEGESTORA "
            glbSQL = glbSQL & "         ON DESPESA.CDUNIDADEGESTORA = UNIDADEGESTORA.CDUNIDADEGESTORA"
            glbSQL = glbSQL & "        AND UNIDADEGESTORA.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL = glbSQL & "                                     WHERE UG2.cdUnidadeGestora =  UNIDADEGESTORA.cdUnidadeGestora "
            glbSQL = glbSQL & "                                       AND UG2.dtAno <= DESPESA.DTANO "
            glbSQL = glbSQL & "                                   ) "
            glbSQL = glbSQL & " INNER JOIN FUNCAO"
            glbSQL = glbSQL & "    ON DESPESA.CDFUNCAO = FUNCAO.CDFUNCAO AND DESPESA.DTANO = FUNCAO.DTANO"
            glbSQL = glbSQL & " INNER JOIN PROGRAMA"
            glbSQL = glbSQL & "    ON DESPESA.CDPROGRAMA = PROGRAMA.CDPROGRAMA AND DESPESA.DTANO = PROGRAMA.DTANO"
            ' Left join, so expenses without an application code still appear, with null
            ' application columns.
            glbSQL = glbSQL & " LEFT OUTER JOIN CODIGOAPLICACAO"
            glbSQL = glbSQL & "    ON DESPESA.DTANO = CODIGOAPLICACAO.DTANO AND DESPESA.CDAPLICACAO = CODIGOAPLICACAO.CDAPLICACAO"
            glbSQL = glbSQL & " WHERE ProcessoDespesaPesquisa.dtAnoPesquisa = " & (pdtAnoPesquisa)

            glbSQL = glbSQL & " AND ProcessoDespesaPesquisa.nrPesquisa = " & (pnrPesquisa)

            ' Groups by every plain selected column and uses no aggregates, so identical rows
            ' repeated by the joins are collapsed into one.
            glbSQL = glbSQL & " GROUP BY PROCESSODESPESAPESQUISA.dtAnoPesquisa, PROCESSODESPESAPESQUISA.nrPesquisa, PROCESSODESPESAPESQUISA.cdDespesa,"
            glbSQL = glbSQL & " PROCESSODESPESAPESQUISA.cdFonteRecurso, PROCESSODESPESAPESQUISA.dsDespesa, PROCESSODESPESAPESQUISA.vlDespesa,"
            glbSQL = glbSQL & " DESPESA.dtAno, DESPESA.cdFuncao, DESPESA.cdPrograma, DESPESA.cdSubPrograma, DESPESA.cdDestino, DESPESA.cdProjetoAtividade,"
            glbSQL = glbSQL & " DESPESA.cdSubProjetoSubAtividade, DESPESA.cdCategoriaEconomica, DESPESA.inIncorporacaoPatrimonial,"
            glbSQL = glbSQL & " DESPESA.cdUnidadeGestora, DESPESA.cdOrgaoReduzido, ORGAOPESQUISA.nrRequisicao, ORGAOPESQUISA.nrProtocolo, ORGAO.sgOrgao,"
            glbSQL = glbSQL & " UNIDADEGESTORA.DSUNIDADEGESTORA, UNIDADEGESTORA.IDTIPOINSTITUICAO, UNIDADEGESTORA.CDUGTCE, FUNCAO.DSFUNCAO,PROGRAMA.DSPROGRAMA,"
            glbSQL = glbSQL & " CODIGOAPLICACAO.IDAPLICACAO, CODIGOAPLICACAO.NMAPLICACAO, CODIGOAPLICACAO.IDVARIAVEL,"
            glbSQL = glbSQL & " ORGAO.cdOrgao, ORGAO.NaOrgao, ORGAO.NmOrgao, ORGAO.nrNivel, ORGAO.cdOrgaoPai, PROCESSODESPESAPESQUISA.cdAplicacao"
            glbSQL = glbSQL & " , Despesa.CODIGO_DESPESA_PRINCIPAL"
            glbSQL = glbSQL & " ORDER BY PROCESSODESPESAPESQUISA.nrPesquisa, PROCESSODESPESAPESQUISA.cdDespesa"

            ' On success the function returns the same text that remains in glbSQL.
            funSnapshot_ProcessoDespesaPesquisa = glbSQL

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Returns a query for one extra-budgetary process with its managing unit code padded and
    ''' described. The year, number and type are appended unquoted.
    ''' </summary>
    Public Function funSnapshot_ProcessoExtraOrcamentario(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso) As String

        Try

            glbSQL = "SELECT P.*, "
            ' RIGHT('0000' + code, 4) left-pads to four digits: 12 becomes '0012'. A five-digit
            ' code such as 12345 keeps only its last four characters, '2345'.
            glbSQL = glbSQL & " RIGHT('0000' + CAST(P.cdUG AS VARCHAR) ,4) AS cdUG, "
            glbSQL = glbSQL & " RIGHT('0000' + CAST(U.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora, "
            glbSQL = glbSQL & " U.dsUnidadeGestora as dsUnidadeGestora, "
            ' dsUG always takes the unit's description from its latest year of any kind. The U
            ' columns instead use the latest year not after the process year, so the two
            ' descriptions can differ.
            glbSQL = glbSQL & " (SELECT TOP 1 UGxP.dsUnidadeGestora FROM UNIDADEGESTORA UGxP "
            glbSQL = glbSQL & "  WHERE UGxP.cdUnidadeGestora = P.cdUG "
            glbSQL = glbSQL & "  ORDER BY UGxP.dtAno DESC) as dsUG "

            glbSQL = glbSQL & " FROM ProcessoExtraOrcamentario P, UnidadeGestora U "
            glbSQL = glbSQL & " WHERE P.cdUG = U.cdUnidadeGestora"
            glbSQL = glbSQL & "   AND U.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL = glbSQL & "                   WHERE UG2.cdUnidadeGestora =  U.cdUnidadeGestora "
            glbSQL = glbSQL & "                     AND UG2.dtAno <= " & (pdtAnoProcesso)
            glbSQL = glbSQL & "                 ) "

            glbSQL = glbSQL & " and P.dtAnoProcesso = " & (pdtAnoProcesso)
            glbSQL = glbSQL & " and P.nrProcesso = " & (pNrProcesso)
            glbSQL = glbSQL & " and P.cdTipoProcesso = " & (pcdTipoProcesso)

            funSnapshot_ProcessoExtraOrcamentario = glbSQL

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Returns a query for the type-1 contract instruments of one process and supplier. When the
    ''' supplier has more than one such contract, it narrows them to contracts holding at least one
    ''' of the given items. It returns Nothing if the count query cannot be opened.
    ''' </summary>
    Public Function funSnapshot_DadosContrato(pdtAnoProcesso As Int16,
                                              pNrProcesso As Int32,
                                              pcdFornecedor As Int32,
                                              parItensIC As clsContainer) As String

        Dim objSnapshot As DAORecordset
        Dim strSQL As String = ""

        Try

            ' Concatenating onto Nothing behaves like concatenating onto an empty string, so the
            ' first += starts the text.
            strSQL = Nothing
            strSQL += " SELECT I.dtAnoInstrumentoContratual as dtAnoContrato, "
            strSQL += "        I.nrInstrumentoContratual as nrContrato,"
            strSQL += "        I.dtInstrumentoContratual as dtContrato, "
            strSQL += "        C.dtAssinaturaContratada as dtAssinatura,"
            strSQL += "        C.dtInicioContrato, "
            strSQL += "        C.dtExpiracao, "
            strSQL += "        F.nmFornecedor, "
            strSQL += "        F.nmFantasia, "
            ' A foreign document value of '0' means none, so the CPF/CGC number is formatted to
            ' width 14 instead. Otherwise the foreign document is shown.
            strSQL += "        IIF(F.nrDocumentoEstrangeiro = '0', "
            strSQL += "           STR(F.nrCGCCPF, 14), "
            strSQL += "           F.nrDocumentoEstrangeiro) as ecvCGCCPF, "
            strSQL += "        F.inPessoaFisicaJuridica, "
            strSQL += "        P.nmPorteEmpresa, "
            strSQL += "        I.DS_OBSERVACAO "
            strSQL += "   FROM InstrumentoContratual I INNER JOIN Contrato C"
            strSQL += "     ON I.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual "
            strSQL += "    AND I.nrInstrumentoContratual = C.nrInstrumentoContratual"
            strSQL += "    AND I.cdUnidadeGestora = C.cdUnidadeGestora"
            strSQL += "  INNER JOIN Fornecedor F"
            strSQL += "     ON I.cdFornecedor = F.cdFornecedor"
            strSQL += "  INNER JOIN PorteEmpresa P"
            strSQL += "     ON F.cdPorteEmpresa = P.cdPorteEmpresa"
            strSQL += "  WHERE I.dtAnoProcesso = " & Val(pdtAnoProcesso)
            strSQL += "    AND I.nrProcesso = " & pNrProcesso
            strSQL += "    AND I.cdFornecedor = " & pcdFornecedor
            strSQL += "    AND I.tpInstrumentoContratual = 1"

            ' Counts the matching contracts with the same filters as the main query, so the item
            ' filter is only used when the basic filters are ambiguous.
            If Not supCreateRecordset("SELECT count(nrInstrumentoContratual) as qtdContratos" &
                "            FROM InstrumentoContratual" &
                "           WHERE dtAnoProcesso = " & Val(pdtAnoProcesso) &
                "             AND nrProcesso = " & pNrProcesso &
                "             AND cdFornecedor = " & pcdFornecedor &
                "             AND tpInstrumentoContratual = 1", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, objSnapshot) Then
                Exit Function
            End If

            ' The item filter needs more than one contract and a non-empty item container. With
            ' one contract, or with no items, the unfiltered query is returned.
            If Val(objSnapshot("qtdContratos").Value) > 1 And Not parItensIC Is Nothing Then

                If parItensIC.Count > 0 Then

                    ' CD_UG must match both the contract's unit and each item's CD_UG, so an item
                    ' only matches contracts of its own unit.
                    strSQL += " AND EXISTS (SELECT PKID FROM CONTRATO_ITEM"
                    strSQL += "              WHERE DT_ANO_INSTRUMENTO_CONTRATUAL = C.dtAnoInstrumentoContratual"
                    strSQL += "                AND NR_INSTRUMENTO_CONTRATUAL = C.nrInstrumentoContratual"
                    strSQL += "                AND CD_UG = C.cdUnidadeGestora"

                    strSQL += "                AND ("

                    ' Rewinds the container because the loop walks it to the end. The caller
                    ' therefore gets the container back positioned at EOF.
                    parItensIC.MoveFirst()

                    While Not parItensIC.EOF

                        ' Each item adds a parenthesised condition. A contract item with
                        ' CD_DESPESA = 0 matches regardless of expense, application and funding
                        ' source; otherwise all three must equal the item's values. The ")))"
                        ' closes the expense group, the CD_DESPESA OR group and the item group.
                        strSQL += " (    NR_LOTE = " & parItensIC.FieldByName("NR_LOTE").AsInteger
                        strSQL += "  AND NR_ITEM = " & parItensIC.FieldByName("NR_ITEM").AsInteger
                        strSQL += "  AND CD_UG = " & parItensIC.FieldByName("CD_UG").AsInteger
                        strSQL += "  AND (CD_DESPESA = 0 OR (    CD_DESPESA = " & parItensIC.FieldByName("CD_DESPESA").AsInteger
                        strSQL += "                          AND CD_APLICACAO = " & parItensIC.FieldByName("CD_APLICACAO").AsInteger
                        strSQL += "                          AND CD_FONTE_RECURSO = " & parItensIC.FieldByName("CD_FONTE_RECURSO").AsInteger & ")))"

                        parItensIC.MoveNext()

                        ' Adds " OR " only between items, so two items give "( (item1) OR (item2)
                        ' )" with no trailing operator.
                        If Not parItensIC.EOF Then

                            strSQL += " OR "

                        End If

                    End While

                    ' Closes the item list opened by "AND (" and then the EXISTS subquery.
                    strSQL += "))"

                End If

            End If

            funSnapshot_DadosContrato = strSQL

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Returns a query listing every requisition attached to one process, labelled as a compras or
    ''' necessidade requisition by whether inReqNecessidade is null.
    ''' </summary>
    Public Function funSnapshot_RequisicoesProcesso(pdtAnoProcesso, pNrProcesso) As String
        Try
            glbSQL = "SELECT CASE WHEN PP.inReqNecessidade IS NULL THEN 'Requisição de Compras'"
            glbSQL = glbSQL & " ELSE 'Requisição de Necessidade' END AS inReqNecessidade, PP.dtAnoPesquisa, PP.nrPesquisa,"
            glbSQL = glbSQL & " PP.dtExpedicao, PP.tpPesquisa, PP.dsPesquisa, PP.vlCotacao, F.dsFinalidade, O.cdOrgao,"
            ' The managing unit is resolved for the latest year not after the process year,
            ' whereas the organ is matched by the survey year.
            glbSQL = glbSQL & " RIGHT('0000' + CAST(ug.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora,"
            glbSQL = glbSQL & " UG.dsUnidadeGestora,"
            glbSQL = glbSQL & " O.nmOrgao, M.dsMascara FROM ProcessoPesquisa PP"

            glbSQL = glbSQL & " INNER JOIN UNIDADEGESTORA UG"
            glbSQL = glbSQL & "         ON UG.cdUnidadeGestora = PP.cdUnidadeGestora "
            glbSQL = glbSQL & "        AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL = glbSQL & "                        WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora "
            glbSQL = glbSQL & "                          AND UG2.dtAno <= " & (pdtAnoProcesso)
            glbSQL = glbSQL & "                       ) "

            glbSQL = glbSQL & " INNER JOIN OrgaoPesquisa OP "
            glbSQL = glbSQL & " ON PP.dtAnoPesquisa = OP.dtAnoPesquisa AND PP.nrPesquisa = OP.nrPesquisa"
            glbSQL = glbSQL & " INNER JOIN Orgao O"
            glbSQL = glbSQL & " ON OP.cdOrgaoReduzido = O.cdOrgaoReduzido AND OP.dtAnoPesquisa = O.dtAno"
            ' Mascara is matched only by exercise year, so each Mascara row of that year yields
            ' its own copy of the requisition row.
            glbSQL = glbSQL & " INNER JOIN Mascara M"
            glbSQL = glbSQL & " ON O.dtAno = M.Exercicio"
            glbSQL = glbSQL & " INNER JOIN Finalidade F"
            glbSQL = glbSQL & " ON PP.cdFinalidade = F.cdFinalidade"
            glbSQL = glbSQL & " WHERE PP.dtAnoProcesso = " & (pdtAnoProcesso)
            glbSQL = glbSQL & " AND PP.nrProcesso = " & (pNrProcesso)
            funSnapshot_RequisicoesProcesso = glbSQL
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns a query for one price survey with its unit, purpose and process-purpose description.
    ''' It assigns the result directly, so glbSQL is left unchanged.
    ''' </summary>
    Public Function funSnapshot_ProcessoPesquisa(pdtAnoPesquisa, pnrPesquisa, pCdFinalidade) As String
        Try
            ' Purpose and managing unit are left-joined, so a survey still appears without them.
            ' The FINALIDADE_PROCESSO inner join, however, drops the survey when no entry exists
            ' for the current prefeitura's country and state and the survey's tpPesquisa. COALESCE
            ' turns a missing requisition origin into 0.
            funSnapshot_ProcessoPesquisa = "Select RIGHT('0000' + CAST(UNIDADEGESTORA.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora, " _
                                            & " UnidadeGestora.dsUnidadeGestora," _
                                            & " Finalidade.dsFinalidade," _
                                            & " ProcessoPesquisa.dtAnoPesquisa, " _
                                            & " ProcessoPesquisa.nrPesquisa, ProcessoPesquisa.dsPesquisa, " _
                                            & " ProcessoPesquisa.daPesquisa, ProcessoPesquisa.vlCotacao, " _
                                            & " ProcessoPesquisa.dsValidadeProposta, ProcessoPesquisa.dsPrazoExecucao, " _
                                            & " ProcessoPesquisa.dtExpedicao, ProcessoPesquisa.cdFinalidade, " _
                                            & " FP.DS_FINALIDADE_PROCESSO as TPpesquisa " _
                                            & " , ProcessoPesquisa.DS_OBSERVACAO," _
                                            & " ProcessoPesquisa.JUSTIFICATIVA_CONTRATACAO, " _
                                            & " COALESCE(PROCESSOPESQUISA.ANO_REQUISICAO_ORIGEM,0) as ANO_REQUISICAO_ORIGEM," _
                                            & " COALESCE(ProcessoPesquisa.NUMERO_REQUISICAO_ORIGEM,0) as NUMERO_REQUISICAO_ORIGEM," _
                                            & " COALESCE(ProcessoPesquisa.UNIDADE_GESTORA_ORIGEM,0) as UNIDADE_GESTORA_ORIGEM " _
                                            & " FROM processopesquisa LEFT JOIN Finalidade ON " _
                                            & " processopesquisa.cdFinalidade = Finalidade.cdFinalidade" _
                                            & " LEFT JOIN UnidadeGestora ON UnidadeGestora.cdUnidadeGestora = processopesquisa.cdUnidadeGestora " _
                                            & "       AND UnidadeGestora.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 " _
                                            & "                                   WHERE UG2.cdUnidadeGestora =  UnidadeGestora.cdUnidadeGestora " _
                                            & "                                     AND UG2.dtAno <= " & (pdtAnoPesquisa) _
                                            & "                                  ) " _
                                            & String.Format(" INNER JOIN FINALIDADE_PROCESSO FP  ON FP.CD_PAIS = {0} ", Global.AS.Comum.modXLIB.glbPrefeitura.cdPais) _
                                            & String.Format("                                   AND FP.CD_UF = {0} ", Global.AS.Comum.modXLIB.glbPrefeitura.cdUF) _
                                            & "                                   AND FP.CD_FINALIDADE_PROCESSO = ProcessoPesquisa.tpPesquisa " _
                                            & " WHERE processopesquisa.dtAnoPesquisa = " & (pdtAnoPesquisa) _
                                            & " And processopesquisa.nrPesquisa = " & (pnrPesquisa)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Module
