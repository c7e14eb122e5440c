' Builds the text of SQL SELECT statements for supplier, process, contract and expense-item
' snapshots and returns it to the caller. The functions run no query. Each function except
' funSnapshot_ItemDespesa builds its text in the shared glbSQL, so after a call glbSQL holds the
' same string that was returned, and the next builder call replaces it. Parameters are joined into
' the text without quotes or conversion, so each must turn into a numeric literal. If an exception
' is raised, the error is shown through supSMsgBox and the function returns Nothing, because no
' result was assigned.
Imports Torravo.LC.modRG
Imports SULibrary

Partial Public Module modLCWORD

    ''' <summary>
    ''' pcdFornecedor is untyped and is added to the WHERE clause as it is. The query returns one
    ''' row for each qualification record of that supplier, with a readable label for its
    ''' habilitation type.
    ''' </summary>
    Public Function funSnapshot_FornecedorHabilitacao(ByVal pcdFornecedor) As String
        Try
            ' The nested IIf maps tpHabilitacao 1 to 5 to fixed labels, and any other value falls
            ' to 'Outras Comprovações'. For example, 4 gives 'Econômica Financeira' and 7 gives
            ' the fallback label.
            glbSQL = "SELECT IIf(Habilitacao.tpHabilitacao=1,'Identidade',"
            glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao=2,'Jurídica',"
            glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao=3,'Qualificação Técnica',"
            glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao=4,'Econômica Financeira',"
            glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao=5,'Regularidade Fiscal',"
            glbSQL = glbSQL & " 'Outras Comprovações'))))) AS TipoHabilitacao, "
            glbSQL = glbSQL & " FornecedorQualificacao.cdFornecedor, "
            glbSQL = glbSQL & " FornecedorQualificacao.tpHabilitacao, "
            glbSQL = glbSQL & " FornecedorQualificacao.cdHabilitacao, "
            glbSQL = glbSQL & " FornecedorQualificacao.cdQualificacao, "
            glbSQL = glbSQL & " FornecedorQualificacao.dtValidade, "
            glbSQL = glbSQL & " FornecedorQualificacao.nrCertidao, "
            glbSQL = glbSQL & " FornecedorQualificacao.dtEmissao, "
            glbSQL = glbSQL & " FornecedorQualificacao.VL_INDICE_ECONOMICO, "
            glbSQL = glbSQL & " FornecedorQualificacao.VL_VALOR_INDICE, "
            glbSQL = glbSQL & " Habilitacao.dsHabilitacao, Qualificacao.dsQualificacao"
            ' The inner join needs a Habilitacao row that matches on both code and type. The left
            ' join to Qualificacao also matches on qualification code, so supplier rows with no
            ' matching qualification stay in the result with a null dsQualificacao.
            glbSQL = glbSQL & " FROM (FornecedorQualificacao INNER JOIN Habilitacao "
            glbSQL = glbSQL & " ON (FornecedorQualificacao.cdHabilitacao = Habilitacao.cdHabilitacao) "
            glbSQL = glbSQL & " AND (FornecedorQualificacao.tpHabilitacao = Habilitacao.tpHabilitacao)) "
            glbSQL = glbSQL & " LEFT JOIN Qualificacao "
            glbSQL = glbSQL & " ON (FornecedorQualificacao.cdQualificacao = Qualificacao.cdQualificacao) "
            glbSQL = glbSQL & " AND (FornecedorQualificacao.cdHabilitacao = Qualificacao.cdHabilitacao) "
            glbSQL = glbSQL & " AND (FornecedorQualificacao.tpHabilitacao = Qualificacao.tpHabilitacao)"
            glbSQL = glbSQL & " WHERE FornecedorQualificacao.cdFornecedor = " & pcdFornecedor
            ' Sorting by type groups the rows in label order, from Identidade through the
            ' fallback.
            glbSQL = glbSQL & " ORDER BY Habilitacao.tpHabilitacao"

            funSnapshot_FornecedorHabilitacao = glbSQL
            Exit Function
        Catch Exc As Exception
            ' No value is assigned on this path, so the caller gets Nothing instead of SQL text.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' The text has no WHERE clause, so as returned it selects every row of FornecedorQuery, with
    ''' one left join for company size.
    ''' </summary>
    Public Function funSnapshot_FornecedorQuery() As String
        Try
            glbSQL = "SELECT    FornecedorQuery.cdFornecedor, "
            ' The document column uses nrDocumentoEstrangeiro unless it is '0' or blank. In that
            ' case nrCGCCPF is used, formatted by STR to a width of 14. The same expression is
            ' written out again as nrCGCCPF.
            glbSQL = glbSQL & " IIF((FornecedorQuery.nrDocumentoEstrangeiro = '0' or trim(FornecedorQuery.nrDocumentoEstrangeiro) = ''), "
            glbSQL = glbSQL & "      STR(FornecedorQuery.nrCGCCPF,14), "
            glbSQL = glbSQL & "     FornecedorQuery.nrDocumentoEstrangeiro) as ecvCGCCPF, "
            glbSQL = glbSQL & " IIF((FornecedorQuery.nrDocumentoEstrangeiro = '0' or trim(FornecedorQuery.nrDocumentoEstrangeiro) = ''), "
            glbSQL = glbSQL & "      STR(FornecedorQuery.nrCGCCPF,14), "
            glbSQL = glbSQL & "     FornecedorQuery.nrDocumentoEstrangeiro) as nrCGCCPF, "
            glbSQL = glbSQL & " FornecedorQuery.nmFornecedor , "
            glbSQL = glbSQL & " FornecedorQuery.nmFantasia, FornecedorQuery.tpPessoa, "
            glbSQL = glbSQL & " FornecedorQuery.nrInscricaoEstadual, FornecedorQuery.nrInscricaoMunicipal, "
            glbSQL = glbSQL & " FornecedorQuery.nmCategoria, FornecedorQuery.nmLogradouro, "
            glbSQL = glbSQL & " FornecedorQuery.nrImovel, FornecedorQuery.dsComplementoLogradouro, "
            glbSQL = glbSQL & " FornecedorQuery.nmCidade, FornecedorQuery.sgUF, "
            glbSQL = glbSQL & " FornecedorQuery.nmBairro, FornecedorQuery.nmPais, "
            ' The CEP is left-padded with zeros to 8 characters and split as 5-3. For example,
            ' cdCEP 1310100 becomes '01310100' and then '01310-100'. The raw cdCEP is also
            ' selected separately.
            glbSQL = glbSQL & " LEFT((Right('00000000' + Cast(FornecedorQuery.cdCEP AS VARCHAR), 8)), 5) + '-' + RIGHT((Right('00000000' + Cast(FornecedorQuery.cdCEP AS VARCHAR), 8)), 3)  AS CDCEP, "
            glbSQL = glbSQL & " FornecedorQuery.nrTelefone, "
            glbSQL = glbSQL & " FornecedorQuery.nrFaxTelex, FornecedorQuery.cdCEP, "
            glbSQL = glbSQL & " FornecedorQuery.nrTelefone, FornecedorQuery.nrFaxTelex, "
            glbSQL = glbSQL & " FornecedorQuery.dsEnderecoInternet, FornecedorQuery.nmContato, "
            'REQ129485
            glbSQL = glbSQL & " IIF(PORTEEMPRESA.NMPORTEEMPRESA IS NULL, '', PORTEEMPRESA.NMPORTEEMPRESA) AS PORTEEMPRESA, "
            ' A PIS/PASEP number of 0 is returned as NULL.
            glbSQL = glbSQL & " IIF(FornecedorQuery.nrPISPASEP = 0, NULL, FornecedorQuery.nrPISPASEP) AS nrPisPasep, "
            'REQ133918 - DADOS DE LOGRADOURO DE CORRESPONDENCIA
            glbSQL = glbSQL & "FornecedorQuery.nmTipoLogradouroComercial, "
            ' The correspondence columns mirror the commercial address fields. The last one has no
            ' trailing comma because FROM follows it directly.
            glbSQL = glbSQL & "FornecedorQuery.nmTipoLogradouroCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.nmLogradouroCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.nrImovelCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.dsComplementoLogradouroCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.nmCidadeCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.sgUFCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.cdCEPCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.nrTelefoneCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.nrFaxTelexCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.dsEnderecoInternetCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.nmContatoCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.NmBairroCorrespondencia, "
            glbSQL = glbSQL & "FornecedorQuery.nmPaisCorrespondencia "
            glbSQL = glbSQL & " FROM FornecedorQuery "
            glbSQL = glbSQL & " LEFT JOIN PorteEmpresa on PorteEmpresa.cdPorteEmpresa = FornecedorQuery.cdPorteEmpresa"

            funSnapshot_FornecedorQuery = glbSQL
            Exit Function
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Returns every Frustrada column for one process, plus the managing-unit code and name, and a
    ''' label for the motivating fact.
    ''' </summary>
    Public Function funSnapshot_Frustrada(ByVal pdtAnoProcesso, ByVal pNrProcesso) As String
        Try
            ' The unit code is left-padded to four digits, so 12 becomes '0012'.
            glbSQL = "SELECT Frustrada.*, RIGHT('0000' + CAST(UG.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora, UG.dsUnidadeGestora "

            ' The CASE has no ELSE, so any CD_FATO_MOTIVADOR value other than 1, 2 or 3 gives a
            ' NULL label.
            glbSQL += " ,CASE "
            glbSQL += "     WHEN Frustrada.CD_FATO_MOTIVADOR = 1"
            glbSQL += "         Then 'Proposta'"
            glbSQL += "     WHEN Frustrada.CD_FATO_MOTIVADOR = 2"
            glbSQL += "         Then 'Habilitação'"
            glbSQL += "     WHEN Frustrada.CD_FATO_MOTIVADOR = 3"
            glbSQL += "         Then 'Outros'"
            glbSQL += "     End As ds_Fato_Motivador"

            glbSQL += " FROM Frustrada "
            glbSQL += " INNER JOIN PROCESSOLICITATORIO On"
            glbSQL += " Frustrada.dtAnoProcesso = PROCESSOLICITATORIO.dtAnoProcesso"
            glbSQL += " And Frustrada.nrProcesso = PROCESSOLICITATORIO.nrProcesso"
            '22121
            glbSQL += " INNER JOIN UNIDADEGESTORA UG "
            ' This picks the UNIDADEGESTORA row with the latest dtAno that is not after the
            ' process year. With rows for 2019 and 2022 and a process year of 2021, the 2019 row
            ' is used. If no year qualifies, the subquery gives NULL and the inner join drops the
            ' process.
            glbSQL += "         On UG.cdUnidadeGestora = PROCESSOLICITATORIO.cdUnidadeGestora "
            glbSQL += "        And UG.dtAno = (Select MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL += "                        WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
            ' The process year is written twice, once in this subquery and once in the WHERE
            ' below, so both use the same value.
            glbSQL &= "                          And UG2.dtAno <= " & pdtAnoProcesso
            glbSQL += "                       )"
            glbSQL &= " WHERE Frustrada.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL &= " And Frustrada.nrProcesso = " & pNrProcesso
            funSnapshot_Frustrada = glbSQL
            Exit Function
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Lists the habilitation documents required for one process, with the same type labels as the
    ''' supplier query. When glbPlataforma is 3, the labels are written with DECODE. Otherwise they
    ''' are written with nested IIf.
    ''' </summary>
    Public Function funSnapshot_Habilitacao(ByVal pdtAnoProcesso, ByVal pNrProcesso, ByVal pcdTipoProcesso) As String
        Try
            If glbPlataforma = 3 Then
                glbSQL = "Select DECODE(Habilitacao.tpHabilitacao, 1, 'Identidade', "
                glbSQL = glbSQL & " 2, 'Jurídica', "
                glbSQL = glbSQL & " 3, 'Qualificação Técnica', "
                glbSQL = glbSQL & " 4, 'Econômica Financeira',  "
                glbSQL = glbSQL & " 5, 'Regularidade Fiscal',  "
                glbSQL = glbSQL & " 'Outras Comprovações') AS TipoHabilitacao,"
            Else
                glbSQL = "SELECT IIf(Habilitacao.tpHabilitacao = 1, 'Identidade', "
                glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao = 2, 'Jurídica', "
                glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao = 3, 'Qualificação Técnica', "
                glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao = 4, 'Econômica Financeira',  "
                glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao = 5, 'Regularidade Fiscal',  "
                glbSQL = glbSQL & " 'Outras Comprovações'))))) AS TipoHabilitacao,"
            End If

            glbSQL = glbSQL & " Habilitacao.cdHabilitacao, Habilitacao.dsHabilitacao, "
            ' The comma join puts its join conditions in the WHERE clause, matching
            ' DocumentosExigidos to Habilitacao on both code and type.
            glbSQL = glbSQL & " Habilitacao.daHabilitacao  FROM Habilitacao, DocumentosExigidos"
            glbSQL = glbSQL & " WHERE DocumentosExigidos.dtAnoProcesso =" & pdtAnoProcesso
            glbSQL = glbSQL & " AND DocumentosExigidos.nrProcesso =" & pNrProcesso
            glbSQL = glbSQL & " and DocumentosExigidos.cdTipoProcesso =" & pcdTipoProcesso

            glbSQL = glbSQL & " and DocumentosExigidos.cdHabilitacao = Habilitacao.cdHabilitacao"
            glbSQL = glbSQL & " and DocumentosExigidos.tpHabilitacao = Habilitacao.tpHabilitacao"
            glbSQL = glbSQL & " ORDER BY Habilitacao.tpHabilitacao"
            funSnapshot_Habilitacao = glbSQL
            Exit Function
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' No return type is declared, so the function returns Object. It lists only the proponents of
    ''' one process that are marked with inHabilitacao = 'S'.
    ''' </summary>
    Public Function funSnapshot_Habilitados(ByVal pdtAnoProcesso, ByVal pNrProcesso, ByVal pcdTipoProcesso)
        Try
            glbSQL = "SELECT Proponente.cdFornecedor, Fornecedor.nmFornecedor, Fornecedor.nmFantasia, "
            ' Unlike the FornecedorQuery version, only '0' triggers the fallback to nrCGCCPF here.
            ' A blank foreign document is returned as it is.
            glbSQL = glbSQL & " IIF(Fornecedor.nrDocumentoEstrangeiro = '0', "
            glbSQL = glbSQL & "      STR(Fornecedor.nrCGCCPF,14), "
            glbSQL = glbSQL & "     Fornecedor.nrDocumentoEstrangeiro) as ecvCGCCPF, "
            ' Codes 1 to 3 map to fixed person types. Any other value, including NULL, falls to
            ' the ELSE label.
            glbSQL = glbSQL & " CASE WHEN Fornecedor.inPessoaFisicaJuridica = 1 THEN 'Física'"
            glbSQL = glbSQL & " WHEN Fornecedor.inPessoaFisicaJuridica = 2 THEN 'Jurídica'"
            glbSQL = glbSQL & " WHEN Fornecedor.inPessoaFisicaJuridica = 3 THEN 'Pessoa Física-Estrangeiro'"
            glbSQL = glbSQL & " ELSE 'Identificação Internacional-Empresa'"
            glbSQL = glbSQL & " END  as TpPessoa"
            glbSQL = glbSQL & " FROM Proponente, Fornecedor"
            glbSQL = glbSQL & " WHERE Proponente.cdFornecedor = Fornecedor.cdFornecedor"
            glbSQL = glbSQL & " AND Proponente.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND Proponente.nrProcesso= " & pNrProcesso
            glbSQL = glbSQL & " AND Proponente.cdTipoProcesso= " & pcdTipoProcesso
            glbSQL = glbSQL & " AND Proponente.inHabilitacao = 'S'"
            funSnapshot_Habilitados = glbSQL
            Exit Function
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Reads from the same table as funSnapshot_IndiceReajuste, but tpIndiceReajuste 2 selects the
    ''' updating indexes.
    ''' </summary>
    Public Function funSnapshot_IndiceAtualizacao(ByVal pcdIndiceAtualizacao) As String
        Try
            glbSQL = "SELECT * FROM IndiceReajuste where "
            glbSQL = glbSQL & " cdIndiceReajuste = " & pcdIndiceAtualizacao
            glbSQL = glbSQL & " and tpIndiceReajuste = 2 "
            funSnapshot_IndiceAtualizacao = glbSQL
            Exit Function
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' tpIndiceReajuste 1 selects the readjustment indexes for the given code.
    ''' </summary>
    Public Function funSnapshot_IndiceReajuste(ByVal pcdIndiceReajuste) As String
        Try
            glbSQL = "SELECT * FROM IndiceReajuste where cdIndiceReajuste = " & pcdIndiceReajuste
            glbSQL = glbSQL & " and tpIndiceReajuste = 1 "
            funSnapshot_IndiceReajuste = glbSQL
            Exit Function
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Selects one contractual instrument by year, number and type, with its padded unit code, unit
    ''' name and auction-form label. Two filters are optional: pcdTipoProcesso 0 leaves out the
    ''' process-type filter, and pCdUnidadeGestora keeps its default of -1 to leave out the unit
    ''' filter.
    ''' </summary>
    Public Function funSnapshot_InstrumentoContratual(ByVal pDtAnoContrato As Object,
                                                      ByVal pNrContrato As Object,
                                                      ByVal pTipoInstrumento As Object,
                                                      ByVal pcdTipoProcesso As Object,
                                                      Optional ByVal pCdUnidadeGestora As Int16 = -1) As String
        Try
            glbSQL = "SELECT RIGHT('0000' + CAST(IC.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora "
            glbSQL &= " , IC.* "
            glbSQL &= " , UG.dsUnidadeGestora "
            'REQ94390 -  inicio alteração PREG_FORMA_EXEC
            glbSQL &= ", CASE WHEN PROCESSOLICITATORIO.inPregaoEletronico = 0 OR PROCESSOLICITATORIO.inPregaoEletronico IS NULL  "
            glbSQL &= "       THEN 'Presencial' "
            glbSQL &= "   ELSE 'Eletrônico' "
            glbSQL &= "   END AS DS_FORMA_EXECUCAO_PREGAO "
            'REQ94390 -  Final alteração PREG_FORMA_EXEC
            glbSQL &= " FROM InstrumentoContratual IC"
            glbSQL &= " INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.dtAnoProcesso = IC.dtAnoProcesso "
            glbSQL &= "                               AND PROCESSOLICITATORIO.nrProcesso = IC.nrProcesso "
            'REQ22121
            glbSQL &= " INNER JOIN UNIDADEGESTORA UG ON UG.cdUnidadeGestora = IC.cdUnidadeGestora"
            ' The unit row is the latest one not after the contract year, not the process year. If
            ' no such row exists, the inner join drops the instrument.
            glbSQL &= "                             AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2  "
            glbSQL &= "                                             WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora "
            glbSQL &= "                                               AND UG2.dtAno <= " & pDtAnoContrato
            glbSQL &= "                                            ) "
            glbSQL &= " WHERE IC.dtAnoInstrumentoContratual = " & pDtAnoContrato
            glbSQL &= " and IC.nrInstrumentoContratual = " & pNrContrato
            glbSQL &= " and IC.tpInstrumentoContratual = " & pTipoInstrumento
            If pcdTipoProcesso <> 0 Then
                glbSQL &= " and IC.cdTipoProcesso =" & pcdTipoProcesso
            End If
            ' A unit code of 0 or more adds the filter, so passing 0 filters on unit 0 and does
            ' not leave the filter out.
            If pCdUnidadeGestora >= 0 Then
                glbSQL &= " and IC.cdUnidadeGestora = " & pCdUnidadeGestora
            End If

            funSnapshot_InstrumentoContratual = glbSQL
            Exit Function
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Typed parameters are used here, and the text is built in a local string instead of glbSQL,
    ''' so this call leaves glbSQL unchanged. Each expense item of the process is joined to its
    ''' object item and execution type.
    ''' </summary>
    Public Function funSnapshot_ItemDespesa(ByVal pdtAnoProcesso As Short, ByVal pNrProcesso As Integer, ByVal pcdTipoProcesso As Short) As String
        Try
            Dim SQL As String = String.Empty
            SQL &= " SELECT ID.Lote, ID.nrItem, ID.cdDespesa, ID.cdFonteRecurso, TE.DESCRICAO AS TP_EXECUCAO, "
            ' When TE.CODIGO is 1, the real quantity is used and the value is quantity times the
            ' item quote. For example, 10 units at 2.5 give 25. Any other code reports a quantity
            ' of 1 and takes VALOR_ESTIMADO.
            SQL &= "        CASE TE.CODIGO WHEN " & 1 & " THEN ID.qtdeItem ELSE 1 END AS qtdeItem,"
            SQL &= "        CASE TE.CODIGO WHEN " & 1 & " THEN ID.qtdeItem * IO.vlCotacaoItem ELSE ID.VALOR_ESTIMADO END AS vlEstimado"
            SQL &= "   FROM ITEMDESPESA ID "
            SQL &= "  INNER JOIN ITEMOBJETO IO "
            ' The tab character is only whitespace inside the SQL text.
            SQL &= " " & vbTab & "ON ID.dtAnoProcesso = IO.dtAnoProcesso"
            SQL &= "    AND ID.cdTipoProcesso = IO.cdTipoProcesso"
            SQL &= "    AND ID.nrProcesso = IO.nrProcesso"
            SQL &= "    AND ID.LOTE = IO.LOTE"
            SQL &= "    AND ID.nrItem = IO.nrItem"
            SQL &= "  INNER JOIN TIPO_EXECUCAO TE ON TE.ID = IO.ID_TIPO_EXECUCAO"
            SQL &= "  WHERE ID.dtAnoProcesso = " & pdtAnoProcesso
            SQL &= "    AND ID.cdTipoProcesso = " & pcdTipoProcesso
            SQL &= "    AND ID.nrProcesso = " & pNrProcesso
            ' Only code-1 items with a positive quantity, or code-2 items with a positive
            ' estimate, are kept. A NULL estimate counts as 0 and is excluded, and any other
            ' execution code is excluded as well.
            SQL &= "    AND ((TE.CODIGO = " & 1 & " AND ID.qtdeItem > 0) OR (TE.CODIGO = " & 2 & " AND COALESCE(ID.VALOR_ESTIMADO,0) > 0))"
            ' The exercise year must equal the process year, so items recorded under other
            ' exercise years are not included.
            SQL &= "    AND ID.dtAnoExercicio = " & pdtAnoProcesso
            Return SQL
        Catch Exc As Exception
            ' When an exception is caught, the function ends without Return and gives Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function

End Module
