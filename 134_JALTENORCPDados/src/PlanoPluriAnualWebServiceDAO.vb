' Reads the data of a multi-year plan (PPA) for one legal basis (FUNDAMENTO_LEGAL) and returns it
' as typed DTOs: the main record, public hearings, programs, program actions, physical targets per
' action, attached files and publication records. Each public method builds one SQL text with
' String.Format, converts it to AutoStringBuilder and hands it with 512 and the caller's database
' to supEnumeraSQL. The program, action and target queries share their FROM and JOIN text through
' private helper methods, so changing a helper changes all of them. Action rows feed the target
' query, which reads the action's code, type, function and subfunction.
Imports GARMETIX.Financeira.Dominio
Imports Torravo.CP

Imports VBLibrary
Imports JALTENOR.CP.Dominio
Imports SULibrary.modSUSQL

Public Class PlanoPluriAnualWebServiceDAO
    Implements IPlanoPluriAnualWebServiceDAO


    ''' <summary>
    ''' Only suppresses finalization; the class holds no fields, so nothing else is released.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)

    End Sub

    ''' <summary>
    ''' Returns the first matching row, or Nothing when the filters leave none. The LEFT JOIN keeps
    ''' the plan even when it has no SC_ORCAMENTO_TCE row; the legislative date and protocol columns
    ''' are then NULL. If several such rows match, only the first row is returned. Only version 1,
    ''' with start year 2010 or later, idStatusPPA 1 and idComEmendas 0, is considered.
    ''' </summary>
    Public Function ObterDadosPlanoPluriAnualPrincipal(parIdFundamentoLegal As Integer, parDataBasePPA As VBLibrary.DAODatabase) As PlanoPluriAnualDTO Implements IPlanoPluriAnualWebServiceDAO.ObterDadosPlanoPluriAnualPrincipal
        Return supEnumeraSQL(Of PlanoPluriAnualDTO)(CType(
             String.Format("SELECT FL.DESCRICAO                     DESCRICAO_EMENTA
                          ,FL.NR_FUNDAMENTO_LEGAL          NUMERO_TEXTO_JURIDICO 
                          ,PPA.dtInicioPPA                 ANO_INICIO_PPA
                          ,PPA.dtFinalPPA                  ANO_FIM_PPA
                          ,SCTCE.DT_ENVIO_LEGISLATIVO      DATA_ENVIO_LEGISLATIVO
                          ,SCTCE.NR_PROTOCOLO_LEGISLATIVO  NUMERO_PROTOCOLO_LEGISLATIVO
                          ,SCTCE.DT_DEVOLUCAO_LEGISLATIVO  DATA_DEVOLUCAO_EXECUTIVO
                     FROM PPAVersao PV
               INNER JOIN PPA
                       ON PPA.cdChavePrimaria = PV.cdChavePrimaria
               INNER JOIN FUNDAMENTO_LEGAL FL 
                       ON FL.ID = PV.ID_FUNDAMENTO_LEI_PPA
                LEFT JOIN SC_ORCAMENTO_TCE SCTCE
                       ON SCTCE.ID_FUNDAMENTO_LEGAL = FL.ID
                    WHERE FL.ID = {0}
                      AND PV.nrVersao = 1
	                  AND PPA.dtInicioPPA >= 2010
	                  AND PV.idStatusPPA = 1
	                  AND PV.idComEmendas = 0 ", parIdFundamentoLegal), AutoStringBuilder), 512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Hearings are matched to the plan by year, AP.AnoReferencia against PV.dtAnoVigencia, and
    ''' only TipoAudiencia 1 is kept. The global SQL prefix is written directly before IACETIL, so
    ''' it has to be a valid leading part of that database reference or empty.
    ''' </summary>
    Public Function ObterDadosAudiencia(parIdFundamentoLegal As Integer, parDataBasePPA As VBLibrary.DAODatabase) As List(Of AudienciaDTO) Implements IPlanoPluriAnualWebServiceDAO.ObterDadosAudiencia
        Return supEnumeraSQL(Of AudienciaDTO)(CType(
            String.Format(" SELECT AP.DataPrimeiraConvocacao  DATA_PRIMEIRA_CONVOCACAO
                           ,AP.DataAudiencia          DATA_AUDIENCIA
                           ,AP.TipoAudiencia          TIPO_AUDIENCIA
                           ,AP.Local                  LOCAL_AUDIENCIA
                           ,AP.MeioComunicacao        TIPO_MEIO_COMUNICACAO
                           ,AP.veiculoComunicacao     NOME_VEICULO_COMUNICACAO
                      FROM PPAVersao PV
                INNER JOIN PPA 
                        ON PPA.cdChavePrimaria = PV.cdChavePrimaria
                INNER JOIN FUNDAMENTO_LEGAL FL 
                        ON FL.ID = PV.ID_FUNDAMENTO_LEI_PPA
                INNER JOIN {0}IACETIL.dbo.AudienciasPublicas AP 
                        ON AP.AnoReferencia = PV.dtAnoVigencia 
                       AND AP.TipoAudiencia = 1
                     WHERE FL.ID = {1} ", Torravo.CP.modConstantesGerais.glbPrefixoSql, parIdFundamentoLegal), AutoStringBuilder), 512, parDataBasePPA).ToList

    End Function


    ''' <summary>
    ''' The FROM text and the items join come from the helpers and go into {0} and {1} in that
    ''' order, because the items join refers to the DPA alias defined by the first. The correlated
    ''' subquery keeps only the PPAPrograma row with the latest dtAlteracao for each program, organ
    ''' and unit, so older description revisions add no extra rows. The total is summed over all
    ''' item rows of the program, so items of 100 and 250 give VALOR_GLOBAL_PROGRAMA 350. Both
    ''' financing flags are the literal 'N'.
    ''' </summary>
    Public Function ObterDadosProgramaPlanoPluriAnual(parIdFundamentoLegal As Integer, parDataBasePPA As VBLibrary.DAODatabase) As List(Of ProgramaPPADTO) Implements IPlanoPluriAnualWebServiceDAO.ObterDadosProgramaPlanoPluriAnual
        Return supEnumeraSQL(Of ProgramaPPADTO)(CType(
            String.Format("    SELECT PG.cdPrograma                        CODIGO_PROGRAMA 
                              ,'N' FONTE_FINANCIMENTO_FISCAL
                              ,'N' FONTE_FINANCIMENTO_SEGURIDADE_SOCIAL
                              ,PG.dsPrograma                       DESCRICAO_PROGRAMA
                              ,PG.dsObjetivo                       DESCRICAO_OBJETIVO
                              ,SUM(DPAI.Valor)                     VALOR_GLOBAL_PROGRAMA
                   {0}
                   {1}
                   INNER JOIN PPAPrograma PG
		                   ON PG.cdPrograma = DPA.cdPrograma
                           AND PG.cdOrgao = DPA.cdOrgao
                           AND PG.cdUnidade = DPA.cdUnidade
                        WHERE FL.ID = {2}
                        AND pg.dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPAPrograma 
                                                                      WHERE PPAPrograma.cdPrograma = PG.cdPrograma
                                                                      AND PPAPrograma.cdorgao=DPA.cdorgao
                                                                      AND PPAPrograma.cdUnidade=DPA.cdUnidade)
                     GROUP BY PG.cdPrograma
			                  ,PG.dsPrograma
			                  ,PG.dsObjetivo ", MontaFromPPAComPrincipaisInnerJoins(), MontaInnerJoinPPAProjetoAtividadeItens(), parIdFundamentoLegal), AutoStringBuilder), 512, parDataBasePPA).ToList

    End Function

    ''' <summary>
    ''' The RetornaIdPPAProjetoAtividade text goes inside the parentheses at {2}, so PA.ID must
    ''' equal the highest ID for the same action code and destination. Older PPAProjetoAtividade
    ''' rows therefore do not repeat each action. The aliases CODIGO_ACAO, TIPO_ACAO, FUNCAO and
    ''' SUB_FUNCAO are the properties that ObterDadosMetaFisicaAcao reads from each returned row.
    ''' Results come ordered by destination and then action code.
    ''' </summary>
    Public Function ObterDadosAcaoPlanoPluriAnual(parIdFundamentoLegal As Integer, parCdPrograma As Integer, parDataBasePPA As VBLibrary.DAODatabase) As List(Of AcaoPlanoPluriAnualDTO) Implements IPlanoPluriAnualWebServiceDAO.ObterDadosAcaoPlanoPluriAnual
        Return supEnumeraSQL(Of AcaoPlanoPluriAnualDTO)(CType(
               String.Format(" SELECT DPAI.cdProjetoAtividade                     CODIGO_ACAO
                          ,DPAI.cdDestino                              TIPO_ACAO
                          ,PA.dsProjetoAtividade                       DESCRICAO_ACAO
                          ,DPAI.cdFuncao                               FUNCAO
                          ,DPAI.cdSubFuncao                            SUB_FUNCAO
                          ,SUM(DPAI.Valor)                             VALOR_GLOBAL_ACAO
                {0}
                {1}
                INNER JOIN PPAProjetoAtividade PA
		                ON PA.cdProjetoAtividade = DPA.cdProjetoAtividade  
		               AND PA.cdDestino = DPA.cdDestino
		               AND PA.ID = ({2})
                     WHERE FL.ID = {3}
                       AND DPA.cdPrograma = {4}
                   GROUP BY DPA.cdPrograma
                           ,DPAI.cdDestino
		                   ,DPAI.cdProjetoAtividade
                           ,PA.dsProjetoAtividade
                           ,DPAI.cdFuncao
                           ,DPAI.cdSubFuncao
                    HAVING DPA.cdPrograma IS NOT NULL
                  ORDER BY DPAI.cdDestino
                          ,DPAI.cdProjetoAtividade ", MontaFromPPAComPrincipaisInnerJoins(), MontaInnerJoinPPAProjetoAtividadeItens(), RetornaIdPPAProjetoAtividade, parIdFundamentoLegal, parCdPrograma), AutoStringBuilder), 512, parDataBasePPA).ToList

    End Function

    ''' <summary>
    ''' Uses only the FROM helper, without the items join, and reads DPA rows with idTipoRegistro 5
    ''' directly. The parameter DTO must not be Nothing, because four of its members are read.
    ''' COALESCE turns a missing target or milestone into 0. A target of 10 with no milestone row
    ''' therefore adds 10 + 0 = 10. Targets are matched by DPA.DTEXERCICIO, and milestones by the
    ''' year of their planned date. Rows are grouped by program, destination, action, unit of
    ''' measure, legal basis and idOperacao, so one action can give several rows.
    ''' </summary>
    Public Function ObterDadosMetaFisicaAcao(parIdFundamentoLegal As Integer, parAcaoPlanoPluriAnualDTO As AcaoPlanoPluriAnualDTO, parDataBasePPA As VBLibrary.DAODatabase) As List(Of MetaFisicaAcaoDTO) Implements IPlanoPluriAnualWebServiceDAO.ObterDadosMetaFisicaAcao
        Return supEnumeraSQL(Of MetaFisicaAcaoDTO)(CType(
            String.Format(" SELECT PUM.dsDescricao                                                                     DESCRICAO_UNIDADE_MEDIDA 
                           ,SUM(COALESCE(MFV.VALOR_META_FISICA, 0) + COALESCE(MFE.VALOR_MARCO_META_FISICA, 0)) QUANTIDADE_UNIDADE_MEDIDA
                    {0}
                 INNER JOIN PPAProdutos P
	                    ON P.cdProduto = DPA.cdProduto
                 INNER JOIN PPAUnidadesMedida PUM 
                        ON PUM.cdCodigo = P.cdUnidade 
                 LEFT JOIN DEFINICAO_METASFISICAS_VALOR MFV
	                    ON MFV.ID_PPADefinicaoProjAtividade = DPA.ID
	                   AND MFV.ANO_META_FISICA = DPA.DTEXERCICIO
                 LEFT JOIN DEFINICAO_METASFISICAS_ESTAGIO MFE
	                    ON MFE.ID_PPADefinicaoProjAtividade = DPA.ID
                       AND YEAR(MFE.DATA_PREVISTA_META_FISICA) = DPA.DTEXERCICIO
                     WHERE DPA.idTipoRegistro = 5
	                   AND P.CdChavePrimaria = 0
	                   AND FL.ID = {1}
                       AND DPA.cdProjetoAtividade = {2}
                       AND DPA.cdDestino = {3}
                       AND DPA.cdFuncao = {4}
                       AND DPA.cdSubFuncao = {5}
                  GROUP BY DPA.cdPrograma
                           ,DPA.cdDestino
		                   ,DPA.cdProjetoAtividade
		                   ,PUM.dsDescricao
			               ,FL.ID
			               ,FL.NR_FUNDAMENTO_LEGAL
			               ,DPA.idOperacao 
                    HAVING DPA.cdPrograma IS NOT NULL
                  ORDER BY DPA.cdDestino
                           ,DPA.cdProjetoAtividade ", MontaFromPPAComPrincipaisInnerJoins(), parIdFundamentoLegal, parAcaoPlanoPluriAnualDTO.CODIGO_ACAO, parAcaoPlanoPluriAnualDTO.TIPO_ACAO, parAcaoPlanoPluriAnualDTO.FUNCAO, parAcaoPlanoPluriAnualDTO.SUB_FUNCAO), AutoStringBuilder), 512, parDataBasePPA).ToList

    End Function

    ''' <summary>
    ''' Returns every file attached to any legal text (TEXTO_JURIDICO) of the legal basis. An empty
    ''' list means no attachments.
    ''' </summary>
    Public Function ObterDadosArquivo(parIdFundamentoLegal As Integer, parDataBasePPA As VBLibrary.DAODatabase) As List(Of ArquivoDTO) Implements IPlanoPluriAnualWebServiceDAO.ObterDadosArquivo
        Return supEnumeraSQL(Of ArquivoDTO)(CType(
            String.Format("  SELECT AA.ID
                            ,TJA.NOME
                            ,AA.ARQUIVO 
                       FROM TEXTO_JURIDICO TJ
                 INNER JOIN TEXTO_JURIDICO_ARQUIVO TJA 
                         ON TJA.ID_TEXTO_JURIDICO = TJ.ID
                 INNER JOIN ARQUIVO_ANEXADO AA 
                         ON AA.ID = TJA.ID_ARQUIVO_ANEXADO
                      WHERE TJ.ID_FUNDAMENTO_LEGAL = {0} ", parIdFundamentoLegal), AutoStringBuilder), 512, parDataBasePPA).ToList

    End Function

    ''' <summary>
    ''' TJ.INDICADOR_TEXTO_ORIGINAL is returned under the name INDICATIVO_REABERTURA_PRAZO. Each
    ''' publication row of each legal text of the legal basis gives one result row.
    ''' </summary>
    Public Function ObterDadosPublicidade(parIdFundamentoLegal As Integer, parDataBasePPA As VBLibrary.DAODatabase) As List(Of PublicidadeDTO) Implements IPlanoPluriAnualWebServiceDAO.ObterDadosPublicidade
        Return supEnumeraSQL(Of PublicidadeDTO)(CType(
            String.Format("   SELECT TJP.DATA_PUBLICACAO             DATA_PUBLICACAO 
                             ,TJ.INDICADOR_TEXTO_ORIGINAL    INDICATIVO_REABERTURA_PRAZO
                             ,TJP.NUMERO_SEQUENCIAL          NUMERO_SEQUENCIAL
                             ,TJP.TIPO_MEIO_COMUNICACAO      TIPO_MEIO_COMUNICACAO
                             ,TJP.NOME_VEICULO_COMUNICACAO   NOME_VEICULO_COMUNICACAO
                             ,TJP.URL                        URL
                        FROM TEXTO_JURIDICO TJ 
                  INNER JOIN TEXTO_JURIDICO_PUBLICIDADE TJP 
                          ON TJP.ID_TEXTO_JURIDICO = TJ.ID 
                       WHERE TJ.ID_FUNDAMENTO_LEGAL = {0} ", parIdFundamentoLegal), AutoStringBuilder), 512, parDataBasePPA).ToList

    End Function

    ''' <summary>
    ''' The text starts with FROM, so callers insert it right after their SELECT list. It defines
    ''' the PV, FL and DPA aliases that the other helper and the action subquery depend on. DPA rows
    ''' are tied to the plan by both primary key and version number.
    ''' </summary>
    Private Function MontaFromPPAComPrincipaisInnerJoins() As String
        Return "      FROM PPAVersao PV
                INNER JOIN FUNDAMENTO_LEGAL FL
                        ON FL.ID = PV.ID_FUNDAMENTO_LEI_PPA
                INNER JOIN PPADefinicaoProjAtividade DPA
                        ON DPA.cdChavePrimaria  = PV.cdChavePrimaria 
		               AND DPA.nrVersao  = PV.nrVersao "
    End Function

    ''' <summary>
    ''' Valid only after the FROM helper, since it joins on DPA columns. It matches an item to its
    ''' definition on every key column and on the exercise year. It also restricts both sides to
    ''' idTipoRegistro 5.
    ''' </summary>
    Private Function MontaInnerJoinPPAProjetoAtividadeItens() As String
        Return " INNER JOIN PPADefinicaoProjAtividadeItens DPAI
                         ON DPAI.cdChavePrimaria = DPA.cdChavePrimaria 
		                AND DPAI.nrVersao = DPA.nrVersao
                        AND DPAI.cdOrgao = DPA.cdOrgao 
		                AND DPAI.cdUnidade = DPA.cdUnidade 
		                AND DPAI.cdDepartamento = DPA.cdDepartamento 
		                AND DPAI.cdPrograma  = DPA.cdPrograma 
		                AND DPAI.cdDestino = DPA.cdDestino
		                AND DPAI.cdProjetoAtividade = DPA.cdProjetoAtividade 
		                AND DPAI.cdSubProjetoSubAtividade = DPA.cdSubProjetoSubAtividade  
		                AND DPAI.cdFuncao  = DPA.cdFuncao 
		                AND DPAI.cdSubFuncao = DPA.cdSubFuncao
		                AND DPAI.DtAnoExercicio = DPA.dtExercicio
		                AND DPAI.idTipoRegistro = DPA.idTipoRegistro 
		                AND DPAI.idTipoRegistro = 5 "
    End Function

    ''' <summary>
    ''' A correlated subquery that refers to the outer DPA alias, so it only works inside a query
    ''' built with the FROM helper. It yields the highest PPAProjetoAtividade ID for the current
    ''' action code and destination.
    ''' </summary>
    Private Function RetornaIdPPAProjetoAtividade() As String

        Return " SELECT MAX(ID) FROM PPAProjetoAtividade PA
			      WHERE PA.cdProjetoAtividade = DPA.cdProjetoAtividade
				    AND PA.cdDestino = DPA.cdDestino "

    End Function

End Class
