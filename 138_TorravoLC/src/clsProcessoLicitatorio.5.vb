' Loads one bidding process from the database into the object's field collection cProcesso and
' exposes some of its columns as properties. funInicializa runs a full query that joins the
' process to its lookup tables. It then runs a second query of existence flags and loads it into
' cInfoProcesso. The InicializaSimplificado family reads only key and flag columns. On both paths,
' a matching row causes the current data to be cleared and reloaded; with no match, the current
' data is kept and only the field layout is ensured, and both paths set glfProcessoEncontrado. The
' properties read and write cProcesso by column name, so a load must run first for them to hold a
' process's values.
Imports VBLibrary
Imports System.Runtime.InteropServices
Imports [AS].Comum
Imports SULibrary
Imports LC.ClassesBase
Imports LC.Resources
Imports Newtonsoft.Json
Imports [AS].GridPaginada

Partial Public Class clsProcessoLicitatorio
    Implements LC.IProcesso

    'Método para inicilizar os atributos com os valores do registro passado como condição
    Public Function funInicializa(parWhere As String, Optional parLimparRoteiro As Boolean = True) As Boolean
        ' Stays False unless a row is found, so a failed recordset open, a missing row or a caught
        ' exception all make the function return False.
        Dim fl As Boolean
        Dim rs As DAORecordset
        Dim parSQL As String = String.Empty

        Try

            fl = False

            ' The shared route list is cleared only when the caller asks for it and this instance
            ' matches modLCLIB.clsProcesso by GetHashCode, so loading a secondary process object
            ' leaves the global route of the current one untouched.
            If parLimparRoteiro AndAlso
                modAmbienteIntegrado.glbRoteiro IsNot Nothing AndAlso
               modLCLIB.clsProcesso IsNot Nothing AndAlso
               Me.GetHashCode = modLCLIB.clsProcesso.GetHashCode() Then
                modAmbienteIntegrado.glbRoteiro.Clear()
            End If

            'Monta o SQL
            parSQL += "SELECT P.PKID, p.dtAnoProcesso,"
            parSQL += "       p.cdTipoProcesso,"
            parSQL += "       p.nrProcesso,"
            parSQL += "       p.cdTipoModalidade,"
            parSQL += "       p.nrModalidade,"
            parSQL += "       p.cdTipoLicitacao,"
            parSQL += "       TL.dsTipoLicitacao,"
            parSQL += "       p.inRegistroPreco,"
            parSQL += "       p.cdRegimeContratacao,"
            parSQL += "       p.vlcotacao,"
            parSQL += "       p.vlCompraEdital,"
            parSQL += "       p.dsPrazoExecucao,"
            parSQL += "       p.dsValidadeProposta,"
            parSQL += "       p.dtInicioRecebimento,"
            parSQL += "       p.hrInicioRecebimentoManha,"
            parSQL += "       p.hrTerminoRecManha,"
            parSQL += "       p.hrInicioRecebimentoTarde,"
            parSQL += "       p.hrTerminoRecTarde,"
            parSQL += "       p.nmContatoRecebimento,"
            parSQL += "       p.dtTerminoRecebimento,"
            parSQL += "       p.hrTerminoRecebimento,"
            parSQL += "       p.dtJulgamentoProposta,"
            parSQL += "       p.hrJulgamentoProposta,"
            parSQL += "       p.dsGarantia,"
            parSQL += "       TIPOGARANTIA.dsGarantia AS DSGARANTIA_X,"
            parSQL += "       p.dsCapitalMinimo,"
            parSQL += "       p.dsCriterio,"
            parSQL += "       p.cdIndiceReajuste,"
            parSQL += "       p.cdIndiceAtualizacao,"
            ' The description comes from the IA join on cdIndiceAtualizacao, not from
            ' cdIndiceReajuste, even though it is read from the IndiceReajuste table.
            parSQL += "       IA.dsIndiceReajuste AS dsIndiceAtualizacao,"
            parSQL += "       p.daObjeto,"
            parSQL += "       p.dtAnoProtocolo,"
            parSQL += "       p.dsDecretoLeilaoAlienacao,"
            parSQL += "       p.dsDecretoHomologacao,"
            parSQL += "       p.nrPortariaComissao,"
            parSQL += "       p.tpCompra,"
            ' Reads tpCompra a second time under another name, so after the tpCompra field is
            ' changed in memory, the value as loaded is still available in the same record.
            parSQL += "       p.tpCompra AS tpCompraAnterior,"
            parSQL += "       p.cdCondicaoPagamento,"
            parSQL += "       CP.dsCondicaoPagamento,"
            parSQL += "       p.dtExpedicao,"
            parSQL += "       p.stProcesso,"
            parSQL += "       p.nmOrdenadorDespesa,"
            parSQL += "       p.dsFuncaoOrdenador,"
            parSQL += "       p.vlRecolhimentoPrevio,"
            parSQL += "       p.dtRespostaSolicitacao,"
            parSQL += "       p.DtSolicitacaoFim,"
            parSQL += "       p.DtSolicitacaoInicio,"
            parSQL += "       p.dtPagamento,"
            parSQL += "       p.LocalEntrega,"
            parSQL += "       p.cdFinalidade,"
            parSQL += "       F.dsFinalidade,"
            parSQL += "       p.inPregaoEletronico,"
            parSQL += "       p.cdTipoGarantia,"
            parSQL += "       P.cdClausulaProrrogacao,"
            parSQL += "       p.inCredenciamento,"
            parSQL += "       p.cdTipoConcessao, "
            parSQL += "       p.idConcessao,"
            parSQL += "       P.cdLocalEntrega,"
            parSQL += "       p.dsCriterioAceitabilidade,"
            parSQL += "       p.nrPrazoExecucao,"
            parSQL += "       p.dsUnidadePrazo,"
            parSQL += "       p.dtEtapaLances,"
            parSQL += "       p.hrEtapaLances,"
            parSQL += "       p.cdUnidadeGestora,"
            parSQL += "       p.nrInscricaoOrdenadorDespesa,"
            parSQL += "       p.inMaiorDescontoTabela,"
            parSQL += "       p.inPermiteContrato,"
            ' The cast keeps at most 2000 characters of dsObjeto, so longer text is cut in the
            ' loaded value.
            parSQL += "       CAST(p.dsObjeto AS VARCHAR(2000)) AS dsObjeto,"
            parSQL += "       p.dtInicioEnvioProposta,"
            parSQL += "       p.inImprimeItens,"
            parSQL += "       p.hrInicioEnvioProposta,"
            parSQL += "       p.DT_INICIOVIGENCIA_CREDENCIAMENTO,"
            parSQL += "       P.IN_LICITACAO_CONSORCIO_PUBLICO,"
            parSQL += "       P.inLC123_06,"
            parSQL += "       P.FL_RECEBE_INSCRICAO_CREDENCIAMENTO,"
            parSQL += "       P.DT_INICIOINSCRICAO_CREDENCIAMENTO,"
            parSQL += "       P.HR_INICIO_INSCRICAO_CREDENCIAMENTO,"
            parSQL += "       P.DT_FINALINSCRICAO_CREDENCIAMENTO,"
            parSQL += "       P.HR_FINAL_INSCRICAO_CREDENCIAMENTO,"
            parSQL += "       PC.PERMITE_COTA, "
            ' The credential validity end date comes from the most recent
            ' MANUTENCAO_VIGENCIA_CREDENCIAMENTO row for the same year and number, taken as the
            ' highest PKID. The process's own column is used only when no such row exists.
            parSQL += "       COALESCE((SELECT TOP 1 DT_FINALVIGENCIA_CREDENCIAMENTO FROM MANUTENCAO_VIGENCIA_CREDENCIAMENTO WHERE DT_ANO_PROCESSO = P.dtAnoProcesso AND NR_PROCESSO = P.nrProcesso ORDER BY PKID DESC), p.DT_FINALVIGENCIA_CREDENCIAMENTO) AS DT_FINALVIGENCIA_CREDENCIAMENTO,"
            parSQL += "       P.DTHOMOLOGACAO, "
            ' A null lot flag loads as 0 and a null IdForma loads as -1, so callers never see null
            ' in these two columns.
            parSQL += "       COALESCE(p.inLancePorLote, 0) AS inLancePorLote,"
            parSQL += "       COALESCE(p.IdForma, -1) AS IdForma,"
            parSQL += "       TP.dsTpProcesso as dsModalidade"
            ' Picks the management unit description valid for the process year, meaning that
            ' unit's row with the greatest dtAno not above dtAnoProcesso. For example, rows with
            ' dtAno 10 and 20 and a process year of 15 give the row of year 10; if the only row is
            ' year 20, the result is null.
            parSQL += " , (SELECT TOP 1 dsUnidadeGestora FROM UnidadeGestora "
            parSQL += "      WHERE cdUnidadeGestora = P.cdUnidadeGestora "
            parSQL += "      AND UNIDADEGESTORA.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            parSQL += "                                  WHERE UG2.cdunidadegestora =  UNIDADEGESTORA.cdUnidadegestora"
            parSQL += "                                  AND UG2.dtAno <= P.dtAnoProcesso"
            parSQL += " ) ORDER BY dtAno DESC) as dsUnidadeGestora, "
            parSQL += " CLAUSULAPRORROGACAO.dsClausulaProrrogacao,  LocalEntrega.dsLocalEntrega "
            ' The first WHEN that matches wins, so a process with both a REVOGACAO row and a
            ' DESERTA row shows 'Revogada'. Rows in ANULACAO and in DESCARTADA both map to
            ' 'Anulada'.
            parSQL += " , CASE WHEN (SELECT dtAnoProcesso FROM REVOGACAO RV WHERE RV.dtAnoProcesso = P.dtAnoProcesso AND RV.nrProcesso = P.nrProcesso AND RV.cdTipoProcesso = P.cdTipoProcesso) IS NOT NULL THEN 'Revogada'"
            parSQL += "        WHEN (SELECT dtAnoProcesso FROM ANULACAO AN WHERE AN.dtAnoProcesso = P.dtAnoProcesso AND AN.nrProcesso = P.nrProcesso AND AN.cdTipoProcesso = P.cdTipoProcesso) IS NOT NULL THEN 'Anulada'"
            parSQL += "        WHEN (SELECT dtAnoProcesso FROM DESCARTADA de WHERE De.dtAnoProcesso = p.dtAnoProcesso AND de.nrprocesso = p.nrProcesso AND de.cdTipoProcesso = p.cdTipoProcesso) IS NOT NULL THEN 'Anulada'"
            parSQL += "        WHEN (SELECT dtAnoProcesso FROM DESERTA DE WHERE DE.dtAnoProcesso = P.dtAnoProcesso AND DE.nrProcesso = P.nrProcesso AND DE.cdTipoProcesso = P.cdTipoProcesso) IS NOT NULL THEN 'Deserta'"
            parSQL += "        WHEN (SELECT dtAnoProcesso FROM FRUSTRADA FR WHERE FR.dtAnoProcesso = P.dtAnoProcesso AND FR.nrProcesso = P.nrProcesso AND FR.cdTipoProcesso = P.cdTipoProcesso) IS NOT NULL THEN 'Frustrada'"
            ' A homologation phase marks the process 'Concluída' only while stProcesso is 7 or 8,
            ' whereas the annulment/discard phase on the next line marks it regardless of status.
            ' When none of the checks match, the text is 'Aberta'.
            parSQL += "        WHEN (SELECT dtAnoProcesso FROM FaseProcesso FP WHERE (P.stProcesso in (7,8)) AND FP.dtAnoProcesso = P.dtAnoProcesso AND FP.nrProcesso = P.nrProcesso AND FP.cdTipoProcesso = P.cdTipoProcesso AND FP.cdFaseProcesso = " & enuFaseProcesso.HOMOLOGACAO & ") IS NOT NULL THEN 'Concluída'"
            parSQL += "        WHEN (SELECT dtAnoProcesso FROM FaseProcesso FP WHERE FP.dtAnoProcesso = P.dtAnoProcesso AND FP.nrProcesso = P.nrProcesso AND FP.cdTipoProcesso = P.cdTipoProcesso AND FP.cdFaseProcesso = " & enuFaseProcesso.ANULACAO_DESCARTE & ") IS NOT NULL THEN 'Concluída'"
            parSQL += " Else 'Aberta'"
            parSQL += " END as dsSituacao"
            parSQL += clsProcessoLicitatorioRepository.MontaSQLCategoria("")
            ' Uses the first classification date found for the process and falls back to the
            ' proposal judgment date when there is no classification row.
            parSQL += ", COALESCE((SELECT TOP 1 dtClassificacao FROM CLASSIFICACAOPROPOSTA WHERE dtAnoProcesso = P.dtAnoProcesso AND cdTipoProcesso = P.cdTipoProcesso AND nrProcesso = P.nrProcesso), p.dtJulgamentoProposta) as dtClassificacaoProposta"
            parSQL += ", PC.FK_CARACTERISTICA_OBJETO "
            parSQL += ", PC.FL_PERMITE_SUBCONTRATACAO"
            parSQL += ", PC.FL_PERMITE_CONSORCIO"
            parSQL += ", PC.TP_FORNECIMENTO"
            parSQL += ", FPT.CD_FINALIDADE_PROCESSO_TCE "
            parSQL += ", REGIMECONTRATACAO.DSREGIME "
            parSQL += ",(SELECT TOP 1 DS_FINALIDADE_PROCESSO FROM FINALIDADE_PROCESSO AS FP"
            ' Here the code is cast to VARCHAR to compare with TPCOMPRA, and the lookup is
            ' narrowed to the country and state of glbPrefeitura.
            parSQL += "   WHERE CAST(FP.CD_FINALIDADE_PROCESSO AS VARCHAR) = P.TPCOMPRA"
            parSQL += "  AND FP.CD_PAIS = " & glbPrefeitura.cdPais
            parSQL += "  AND FP.CD_UF = " & glbPrefeitura.cdUF & " ) AS DS_FINALIDADE_PROCESSO"
            parSQL += "    , TP.ID AS ID_TIPO_PROCESSO"
            parSQL += ", DI.dsJustificativa "
            parSQL += ", DI.dsRazaoEscolha "
            parSQL += ", DI.dsJustificativaPreco "
            parSQL += ", P.CODIGO_USUARIO_INCLUSAO "
            parSQL += ", P.DATA_INCLUSAO "
            parSQL += ", P.ID_LEI_LICITACAO "
            parSQL += ", LL.CODIGO AS CODIGO_LEI_LICITACAO "
            parSQL += ", LL.ABREVIATURA AS ABREVIATURA_LEI_LICITACAO "
            ' Every join except the law join below is a LEFT JOIN, so a missing lookup row only
            ' leaves its description columns null instead of dropping the process.
            parSQL += " FROM PROCESSOLICITATORIO P"
            parSQL += " LEFT JOIN TipoLicitacao TL ON(TL.cdTipoLicitacao = P.cdTipoLicitacao) "
            ' Only indexes of the PRECOS type are joined, so dsIndiceAtualizacao is null when
            ' cdIndiceAtualizacao points to an index of another type.
            parSQL += " LEFT JOIN IndiceReajuste IA ON(IA.cdIndiceReajuste = P.cdIndiceAtualizacao "
            parSQL += "                            AND IA.tpIndiceReajuste = " & TipoIndiceReajuste.PRECOS & ") "
            parSQL += " LEFT JOIN CondicaoPagamento CP ON(CP.cdCondicaoPagamento = P.cdCondicaoPagamento) "
            parSQL += " LEFT JOIN Finalidade F ON(F.cdFinalidade = P.cdFinalidade) "
            parSQL += " LEFT JOIN DispensaInexigibilidade DI ON(DI.dtAnoProcesso = P.dtAnoProcesso "
            parSQL += "                                     AND DI.cdTipoProcesso = P.cdTipoProcesso "
            parSQL += "                                     AND DI.nrProcesso = P.nrProcesso) "
            parSQL += " LEFT JOIN CLAUSULAPRORROGACAO "
            parSQL += "   ON P.cdClausulaProrrogacao = CLAUSULAPRORROGACAO.cdClausulaProrrogacao"
            parSQL += " LEFT JOIN LocalEntrega"
            parSQL += "   ON P.cdLocalEntrega =  LocalEntrega.cdLocalEntrega"
            parSQL += " LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC"
            parSQL += "   ON P.nrprocesso =  PC.nr_processo and P.dtanoprocesso = PC.dt_ano_processo and P.cdtipoprocesso = PC.cd_tipo_processo"
            ' This join compares TPCOMPRA directly, unlike the subquery above. The TCE purpose
            ' code in FPT is reached through this row, so that code also depends on the country
            ' and state match.
            parSQL += " LEFT JOIN FINALIDADE_PROCESSO FPP ON FPP.CD_FINALIDADE_PROCESSO = P.TPCOMPRA"
            parSQL += "   AND FPP.CD_PAIS = " & glbPrefeitura.cdPais
            parSQL += "   AND FPP.CD_UF = " & glbPrefeitura.cdUF
            parSQL += " LEFT JOIN FINALIDADE_PROCESSO_TCE FPT ON FPT.PKID = FPP.FK_FINALIDADE_PROCESSO_TCE"
            parSQL += " LEFT JOIN TIPOGARANTIA ON TIPOGARANTIA.CDTIPOGARANTIA = P.CDTIPOGARANTIA"
            parSQL += " LEFT JOIN REGIMECONTRATACAO ON REGIMECONTRATACAO.CDREGIME = P.CDREGIMECONTRATACAO"
            ' The type is matched on both the process type code and the modality code; its
            ' description loads as dsModalidade and its ID as ID_TIPO_PROCESSO.
            parSQL += " LEFT JOIN TipoProcesso TP"
            parSQL += "   ON TP.cdTpProcesso = P.cdTipoProcesso"
            parSQL += "  AND TP.cdTpModalidade = P.cdTipoModalidade"
            'Não permite exibir um processo que não possui Lei de Licitação associada ao registro
            parSQL += " INNER JOIN LEI_LICITACAO LL ON LL.ID = P.ID_LEI_LICITACAO "
            ' parWhere is inserted as given, without the WHERE keyword, and the same text is
            ' reused in the second query, which has only table P. Its columns must therefore be
            ' valid in both queries, e.g. "P.PKID = 15".
            parSQL += " WHERE " & parWhere

            'Cria o RecordSet
            If supCreateRecordset(parSQL, dbOpenSnapshot, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRecordset, glbPlataforma, rs) <> SUCESSO Then
                ' Leaves with False without running the info query or touching the data already
                ' loaded.
                Exit Function
            End If

            ' The second query reads one row of flags for the same process. Each column holds the
            ' process year when a matching row exists in the related table and 0 otherwise, so any
            ' nonzero value means that step has records.
            parSQL = String.Empty
            'Carrega o Info
            parSQL += " SELECT COALESCE((SELECT TOP 1 dtAnoProcesso FROM Proposta WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS Proposta,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM DocumentosExigidos WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS DocumentosExigidos,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM DocumentosFornecidos WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS DocumentosFornecidos,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM REVOGACAO WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS Revogado,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM ANULACAO WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS Anulado,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM DESCARTADA WHERE dtAnoProcesso = P.dtAnoProcesso AND nrprocesso = P.nrProcesso), 0) AS Descartado,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM DESERTA WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS Deserta,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM FRUSTRADA WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS Frustrada,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM PROCESSOPESQUISA WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS Requisicao,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM Recurso WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS RecursoAdm,"
            ' Contrato counts only instruments of the contract type, while InstrumentoContratual
            ' on the next line counts instruments of any type.
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM InstrumentoContratual WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso AND tpInstrumentoContratual = " & CInt(enuTipoInstrumentoContratual.Contrato) & "), 0) AS Contrato,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM InstrumentoContratual WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS InstrumentoContratual,"
            ' Rows whose Ordem or nrClassificacao is 9999 do not count toward this flag.
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM ClassificacaoProposta WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso AND Ordem <> 9999 AND nrClassificacao <> 9999), 0) AS ClassificacaoProposta,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM DESEMPATE WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS Desempate,"
            parSQL += "        COALESCE((SELECT TOP 1 dtanoProcesso FROM PregaoLancesTemp WHERE dtanoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS Lances,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM FaseProcesso WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso AND cdFaseProcesso = " & enuFaseProcesso.ADJUDICACAO & "), 0) AS Adjudicado,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM FaseProcesso WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = p.nrProcesso AND cdFaseProcesso = " & enuFaseProcesso.EXTRATO_HABILITACAO & "), 0) AS Habilitacao,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM FASENEGOCIACAO WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = p.nrProcesso), 0) AS Negociacao,"
            parSQL += "       COALESCE((SELECT TOP 1 dtAnoProcesso FROM Desclassificacao WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso AND cdTipoDesclassificacao = " & modEnuProcesso.enuTipoDesclassificacao.HABILITACAO & "), 0) AS FornecedorInabilitado,"
            parSQL += "       COALESCE((SELECT TOP 1 dtAnoProcesso FROM Desclassificacao WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso AND cdTipoDesclassificacao = " & modEnuProcesso.enuTipoDesclassificacao.PROPOSTA & "), 0) AS FornecedorDesclassificado,"
            ' Unlike the flags around it, this column returns the justification text itself, or an
            ' empty string when there is none.
            parSQL += "        COALESCE((SELECT TOP 1 dsJustificativa FROM DispensaInexigibilidade WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), '') AS dsJustificativa,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM RegistroDesclassificado WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS RegistroDesclassificado,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM Ata WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) AS Ata,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM ListaPresenca WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) ListaPresenca, "
            parSQL += "        COALESCE((SELECT TOP 1 DTANOPROCESSO FROM PROPONENTE WHERE DTANOPROCESSO = P.DTANOPROCESSO AND NRPROCESSO = P.NRPROCESSO), 0) PROPONENTE,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM ClassificacaoProposta WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso AND TPREGISTRO = 'M'), 0) ManutencaoRP,"
            ' Returns the form ID of the first classification row found, or 0 when there is no
            ' classification.
            parSQL += "        COALESCE((SELECT TOP 1 ID_FORMA FROM ClassificacaoProposta WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso), 0) ID_FORMA_Classificacao,"
            ' Set only by proponents marked 'S' in inVencedorGlobal.
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM PROPONENTE WHERE dtAnoProcesso = P.dtAnoProcesso AND nrProcesso = P.nrProcesso AND inVencedorGlobal ='S'), 0) VencedorGlobal,"
            ' The three opinion flags differ only in tpparecer (3, 2 and 1). Like the phase flags
            ' below, they also match cdtipoprocesso, while most flags above match only year and
            ' number.
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM PARECER WHERE dtAnoProcesso = P.dtAnoProcesso AND cdtipoprocesso = p.cdtipoprocesso AND nrProcesso = P.nrProcesso AND tpparecer =3), 0) AS ParecerJuridico,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM PARECER WHERE dtAnoProcesso = P.dtAnoProcesso AND cdtipoprocesso = p.cdtipoprocesso AND nrProcesso = P.nrProcesso AND tpparecer =2), 0) AS ParecerTecnico,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM PARECER WHERE dtAnoProcesso = P.dtAnoProcesso AND cdtipoprocesso = p.cdtipoprocesso AND nrProcesso = P.nrProcesso AND tpparecer =1), 0) AS LaudoAnaliseJuridica,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM FaseProcesso WHERE dtAnoProcesso = P.dtAnoProcesso AND cdtipoprocesso = p.cdtipoprocesso AND nrProcesso = P.nrProcesso AND cdFaseProcesso= " & enuFaseProcesso.RECIBO_ENTREGA & "), 0) AS ReciboDeEntrega,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM FaseProcesso WHERE dtAnoProcesso = P.dtAnoProcesso AND cdtipoprocesso = p.cdtipoprocesso AND nrProcesso = P.nrProcesso AND cdFaseProcesso= " & enuFaseProcesso.COMISSAO_LICITACAO & "), 0) AS ComissaoDeLicitacao,"
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM FaseProcesso WHERE dtAnoProcesso = P.dtAnoProcesso AND cdtipoprocesso = p.cdtipoprocesso AND nrProcesso = P.nrProcesso AND cdFaseProcesso= " & enuFaseProcesso.DISPENSA_RESERVA_RECURSO & "), 0) AS TemDispensaReservaRecurso,"
            ' A funds reservation counts only when inStatus is 1 and it belongs to the exercise in
            ' glbExercicio, so the same process can show different values in different exercises.
            parSQL += "        COALESCE((SELECT TOP 1 dtAnoProcesso FROM SOLICITACAO WHERE dtAnoProcesso = P.dtAnoProcesso AND cdtipoprocesso = p.cdtipoprocesso AND nrProcesso = P.nrProcesso AND inStatus =1 AND dtAnoExercicio = " & glbExercicio & "), 0) AS ReservaDeRecurso,"
            ' This flag holds the maintenance row's ID instead of a year and is matched by the
            ' process PKID, not by year and number.
            parSQL += "        COALESCE((SELECT TOP 1 MVR.ID        FROM MANUTENCAO_VALOR_REFERENCIA MVR WHERE MVR.ID_PROCESSOLICITATORIO = P.PKID),0) AS ManutencaoValorReferencia"
            parSQL += "  FROM PROCESSOLICITATORIO P"
            parSQL += " WHERE " & parWhere

            ' The info is loaded before checking whether the process exists, so cInfoProcesso is
            ' refreshed even when the first query matched no row.
            cInfoProcesso.LoadFromSQL(parSQL, Nothing, 512, False)

            'Verifica se o Processo foi encontrado
            If rs.EOF = False Then

                'Remove todas as Classes
                Me.subRemoveClasses()

                'Exclui todos os Fields
                Me.cProcesso.DeleteFields()

                '' loadfromrecordset
                Me.cProcesso.LoadFromRecordset(rs, False)
                ' Lets callers tell a found process apart from an empty layout, since cProcesso
                ' holds fields in both cases.
                glfProcessoEncontrado = True
                fl = True

            Else
                ''Se não existir nenhum atributo, cria os atributos para futuras gravações
                If cProcesso.Count = 0 Then
                    ' If no process matched and fields already exist, the previously loaded values
                    ' stay as they are. Only an empty collection is given the query's column
                    ' layout, followed by Insert.
                    Me.cProcesso.LoadFieldsFromRecordset(rs)
                    Me.cProcesso.Insert()
                End If

                glfProcessoEncontrado = False
            End If

            ' Reached on both the found and the not-found branch.
            rs.Close()

        Catch ex As Exception
            ' The error is shown to the user and not rethrown; the function then returns fl as it
            ' stood, which is False unless the load had already completed.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

        funInicializa = fl

    End Function

    ''Método para inicilizar os atributos com os valores do registro passado como condição
    Public Function InicializaSimplificadoPorID(parPKID As Integer) As Boolean
        ' Passes the WHERE keyword together with the condition, as InicializaSimplificado expects,
        ' unlike funInicializa, which adds the keyword itself.
        InicializaSimplificadoPorID = InicializaSimplificado(" WHERE PKID = " & parPKID)
    End Function

    ''Método para inicilizar os atributos com os valores do registro passado como condição
    Public Function InicializaSimplificadoPorAnoNumero(parAnoProcesso As Short, parNumeroProcesso As Integer) As Boolean
        ' Matches on year and number only, without cdTipoProcesso.
        InicializaSimplificadoPorAnoNumero = InicializaSimplificado(" WHERE dtAnoProcesso = " & parAnoProcesso & " AND nrProcesso = " & parNumeroProcesso)
    End Function

    ''Método para inicilizar os atributos com os valores do registro passado como condição
    Public Function InicializaSimplificado(parCondicaoWhere As String) As Boolean
        ' Follows the same clear-and-reload flow as funInicializa, but with no route clearing, no
        ' joins, no info query and no error handler.
        Dim parSQL As String = String.Empty
        Dim fl As Boolean = False
        Dim rs As DAORecordset

        'Monta o SQL
        parSQL += "SELECT PKID"
        parSQL += "     , dtAnoProcesso"
        parSQL += "     , cdTipoProcesso"
        parSQL += "     , nrProcesso"
        parSQL += "     , cdTipoModalidade"
        parSQL += "     , nrModalidade"
        parSQL += "     , cdUnidadeGestora"
        parSQL += "     , inRegistroPreco"
        parSQL += "     , inPregaoEletronico"
        parSQL += "     , inCredenciamento"
        parSQL += "     , idConcessao"
        parSQL += "     , inMaiorDescontoTabela"
        parSQL += "  FROM PROCESSOLICITATORIO"
        ' The condition is appended with no space or keyword added, so it must begin with " WHERE
        ' ".
        parSQL += parCondicaoWhere

        'Cria o RecordSet
        If supCreateRecordset(parSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRecordset, glbPlataforma, rs) <> SUCESSO Then Exit Function

        'Verifica se o Processo foi encontrado
        If rs.EOF = False Then

            'Remove todas as Classes
            Me.subRemoveClasses()

            'Exclui todos os Fields
            Me.cProcesso.DeleteFields()

            '' loadfromrecordset
            Me.cProcesso.LoadFromRecordset(rs, False)
            glfProcessoEncontrado = True
            fl = True
        Else
            'Se não existir nenhum atributo, cria os atributos para futuras gravações
            If cProcesso.Count = 0 Then
                Me.cProcesso.LoadFieldsFromRecordset(rs)
                Me.cProcesso.Insert()
            End If
            glfProcessoEncontrado = False
        End If

        rs.Close()

        ' Returns True whenever the recordset opened, whether or not a row was found;
        ' glfProcessoEncontrado tells the two cases apart. Only a failed open returns False.
        InicializaSimplificado = True

    End Function

    ''' <summary>
    ''' Like the other properties here, this one reads and writes the cProcesso field by name, so a
    ''' load must have created the field first.
    ''' </summary>
    Public Property CdTipoLicitacao As Integer
        Get
            Return (Me.cProcesso.FieldByName("cdTipoLicitacao").AsInteger)
        End Get
        Set
            Me.cProcesso.FieldByName("cdTipoLicitacao").AsInteger = Value
        End Set
    End Property

    ''' <summary>
    ''' The value comes from the TipoLicitacao join and does not follow changes to CdTipoLicitacao
    ''' until the process is loaded again.
    ''' </summary>
    Public ReadOnly Property dsTipoLicitacao As String
        Get
            Return (Me.cProcesso.FieldByName("dsTipoLicitacao").AsString)
        End Get
    End Property

    Public Property cdRegimeContratacao As System.Int16
        Get
            ' The field is read as Integer and narrowed to Int16 on return, so a stored value
            ' outside -32768 to 32767 raises an overflow.
            Return (Me.cProcesso.FieldByName("cdRegimeContratacao").AsInteger)
        End Get
        Set
            Me.cProcesso.FieldByName("cdRegimeContratacao").AsInteger = Value
        End Set
    End Property

    ''' <summary>
    ''' Loaded from the REGIMECONTRATACAO join in funInicializa; setting cdRegimeContratacao does
    ''' not update it.
    ''' </summary>
    Public ReadOnly Property DSREGIME As String
        Get
            Return (Me.cProcesso.FieldByName("DSREGIME").AsString)
        End Get
    End Property

End Class 'fim de clsProcessoLicitatorio
