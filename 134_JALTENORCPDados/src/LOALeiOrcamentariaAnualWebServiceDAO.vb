' Reads the data for the annual budget law (LOA) obligation through separate SQL queries: the law
' header, public hearings, budget units, revenue forecast, project and activity actions,
' allocations by resource source, attached files and publication records. Each public method
' builds a SQL text and passes it to SULibrary.modSUSQL.supEnumeraSQL with the caller's
' DAODatabase, typed to the DTO it returns. Some texts are filled by String.Format with database
' prefixes, the fiscal year or the legal basis id. The class keeps no state, so the methods may be
' called in any order. The caller decides which database each query runs on.
Imports JALTENOR.CP.Dominio
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Classe responsável por recuperar dados para a obrigação da LOA
''' </summary>
Public Class LOALeiOrcamentariaAnualWebServiceDAO
    Implements ILOALeiOrcamentariaAnualWebServiceDAO

#Region "Destruidor"

    ''' <summary>
    ''' Only suppresses finalization. The class holds no resources, and it never disposes the
    ''' DAODatabase objects passed to its methods, so they stay with the caller.
    ''' </summary>
    Public Sub Dispose() Implements ILOALeiOrcamentariaAnualWebServiceDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' <para> Objetivo: Obtém os dados da LOA</para>
    ''' <para> Sistemas: CP </para>
    ''' </summary>
    Public Function ObterDadosLOALeiOrcamentariaAnual(parIdFundamentoLegal As Integer, parDataBaseMvto As DAODatabase) As LOALeiOrcamentariaAnualDTO Implements ILOALeiOrcamentariaAnualWebServiceDAO.ObterDadosLOALeiOrcamentariaAnual
        ' The placeholders are filled in order: {0} with ParametrosSistema.Exercicio, so
        ' ANO_ORCAMENTO is a constant column holding the current fiscal year rather than a value
        ' read from a table. {1}, {2} and {4} take the PPA database prefix, {3} takes the SQL
        ' prefix for the CPC database, and {5} takes the legal basis id, so an id of 42 produces
        ' "WHERE FL.ID = 42". The inner joins drop a legal basis that has no SC_ORCAMENTO_TCE row
        ' or whose gestor unit has no match in QueryUnidadeGestora. The left join to
        ' RELACIONA_FUND_LEGAL_UGS removes nothing, and the GROUP BY folds the repeated rows that
        ' several joined units would produce into one row per distinct header.
        Dim strSQL As AutoStringBuilder = String.Format("SELECT {0}       ANO_ORCAMENTO
                          ,SCTCE.DT_DEVOLUCAO_LEGISLATIVO     DATA_DEVOLUCAO_LEGISLATIVO                        
                          ,SCTCE.DT_ENVIO_LEGISLATIVO         DATA_ENVIO_LEGISLATIVO                                                
                          ,FL.DESCRICAO                       DESCRICAO_EMENTA                                                
                          ,SCTCE.NR_PROTOCOLO_LEGISLATIVO     NUMERO_PROTOCOLO_LEGISLATIVO
                          ,FL.NR_FUNDAMENTO_LEGAL             NUMERO_TEXTO_JURIDICO
                     FROM {1}PPA.dbo.SC_ORCAMENTO_TCE SCTCE
               INNER JOIN {2}PPA.dbo.FUNDAMENTO_LEGAL FL 
                       ON SCTCE.ID_FUNDAMENTO_LEGAL = FL.ID
               INNER JOIN {3}CPC.dbo.QueryUnidadeGestora UG 
                       ON FL.CD_UNIDADE_GESTORA = UG.cdUnidadeGestora
                LEFT JOIN {4}PPA.dbo.RELACIONA_FUND_LEGAL_UGS UGS 
                       ON SCTCE.ID_FUNDAMENTO_LEGAL = UGS.ID_FUNDAMENTO_LEGAL
                    WHERE FL.ID = {5}                        
                      AND idPrestacaoContas = 1
                 GROUP BY FL.TIPO
	                      ,FL.NR_FUNDAMENTO_LEGAL
	                      ,SCTCE.DT_ENVIO_LEGISLATIVO
	                      ,SCTCE.NR_PROTOCOLO_LEGISLATIVO
	                      ,SCTCE.DT_DEVOLUCAO_LEGISLATIVO
                          ,FL.DESCRICAO", ParametrosSistema.Exercicio, Torravo.CP.modConstantesGerais.glbPrefixoPPA, Torravo.CP.modConstantesGerais.glbPrefixoPPA, Torravo.CP.modConstantesGerais.glbPrefixoSql, Torravo.CP.modConstantesGerais.glbPrefixoPPA, parIdFundamentoLegal)

        ' FirstOrDefault returns Nothing when no row matches, so callers must handle Nothing. When
        ' the grouping still leaves several rows, for example two protocol numbers, only the first
        ' row is returned, and the query has no ORDER BY to decide which one that is.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of LOALeiOrcamentariaAnualDTO)(strSQL, 512, parDataBaseMvto).FirstOrDefault
    End Function

    ''' <summary>
    ''' <para> Objetivo: Obtém os dados da aba audiência definidos no fundamento legal</para>
    ''' <para> Sistemas: CP </para>
    ''' </summary>
    Public Function ObterDadosAudiencia(parIdFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As List(Of AudienciaLOADTO) Implements ILOALeiOrcamentariaAnualWebServiceDAO.ObterDadosAudiencia
        ' Returns hearings of type 3 from the AudienciasPublicas table in the IACETIL database,
        ' reached through the SQL prefix. A hearing is kept when its AnoReferencia equals the
        ' dtAnoVigencia of a PPA version that is linked to a legal basis through
        ' ID_FUNDAMENTO_LEI_PPA. The unprefixed tables are resolved in the database behind
        ' parDataBasePPA. A hearing is repeated once for each PPA version row of its year.
        Dim strSQL As AutoStringBuilder = String.Format(" SELECT AP.DataPrimeiraConvocacao  DATA_PRIMEIRA_CONVOCACAO
                           ,AP.DataAudiencia          DATA_AUDIENCIA
                           ,AP.Local                  LOCAL_AUDIENCIA
                           ,AP.tIPOaUDIENCIA          TIPO_AUDIENCIA
                           ,AP.MeioComunicacao        TIPO_MEIO_COMUNICACAO
                           ,AP.veiculoComunicacao     NOME_VEICULO_COMUNICACAO
                      FROM PPAVersao PV
                INNER JOIN PPA 
                        ON PPA.cdChavePrimaria = PV.cdChavePrimaria
                INNER JOIN FUNDAMENTO_LEGAL FL 
                        ON FL.ID = PV.ID_FUNDAMENTO_LEI_PPA
                INNER JOIN {0}IACETIL.dbo.AudienciasPublicas AP 
                        ON AP.AnoReferencia = PV.dtAnoVigencia 
                       AND AP.TipoAudiencia = 3", Torravo.CP.modConstantesGerais.glbPrefixoSql)

        ' ToList hands the caller a materialized list instead of the enumerable that supEnumeraSQL
        ' returns.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of AudienciaLOADTO)(strSQL, 512, parDataBasePPA).ToList
    End Function

    ''' <summary>
    ''' <para> Objetivo: Obtém os dados das Unidades Orçamentárias</para>
    ''' <para> Sistemas: CP </para>
    ''' </summary>
    Public Function ObterDadosUnidadeOrcamentaria(parIdFundamentoLegal As Integer, parDataBaseMvto As DAODatabase) As List(Of UnidadeOrcamentariaDTO) Implements ILOALeiOrcamentariaAnualWebServiceDAO.ObterDadosUnidadeOrcamentaria
        ' The SQL is a fixed text with no placeholders. The comma joins with WHERE conditions
        ' behave as inner joins, so a unit appears only when its gestor unit has at least one
        ' expense in DATAVIEW_DESPESA with a matching row in DATAVIEW_SALDO_DESPESA. DISTINCT
        ' collapses the one row per expense that those joins would give. The output is ordered by
        ' organ, then by unit.
        Dim strSQL As AutoStringBuilder = " SELECT DISTINCT OrgaoUnidade.cdOrgao            CODIGO_ORGAO
                                        ,OrgaoUnidade.cdUnidade     CODIGO_UNIDADE
                                        ,dsOrgaoUnidade             DESCRICAO_ORGAO_UNIDADE
                                        ,cdUnidadeGestoraTCE        CODIGO_UNIDADE_GESTORA_TCE
                        From OrgaoUnidade
                            ,UnidadeGestora
                            ,DATAVIEW_DESPESA DD
                            ,DATAVIEW_SALDO_DESPESA DSD
                        WHERE OrgaoUnidade.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora
                        And UnidadeGestora.cdUnidadeGestora = DD.cdUnidadeGestora 
                        And DSD.cdUnidadeGestora = DD.cdUnidadeGestora 
                        And DSD.cdDespesa = DD.cdDespesa
                        ORDER BY OrgaoUnidade.cdOrgao
                                ,OrgaoUnidade.cdUnidade"

        ' Each distinct organ and unit pair that has an expense with a balance row becomes one
        ' UnidadeOrcamentariaDTO, in organ and unit order.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of UnidadeOrcamentariaDTO)(strSQL, 512, parDataBaseMvto).ToList
    End Function

    ''' <summary>
    ''' <para> Objetivo: Obtém os dados da previsão da receita</para>
    ''' <para> Sistemas: CP </para>
    ''' </summary>
    Public Function ObterDadosPrevisaoReceita(parIdFundamentoLegal As Integer, parDataBaseMvto As DAODatabase) As List(Of PrevisaoReceitaDTO) Implements ILOALeiOrcamentariaAnualWebServiceDAO.ObterDadosPrevisaoReceita
        ' The innermost union T1 gives one row for each gestor unit and revenue. The first branch
        ' carries vlOI_ReceitaMenosEstorno with deduction type 0. Each later branch carries one
        ' deduction amount multiplied by -1, tagged 91, 92, 93, 95, 96, 98 or 99, and only when
        ' the matching forecast deduction column is greater than zero. For example, a revenue with
        ' 1000 of net receipts and 200 of FUNDEB deduction (vlPrevDedFUNDEB > 0) yields the rows
        ' (1000, 0) and (-200, 95). UNION rather than UNION ALL removes identical rows. {0} is the
        ' PPA prefix used for the hierarchy table.
        Dim strSQL As AutoStringBuilder = String.Format("    SELECT   cdUnidade                       UNIDADE_ORCAMENTARIA
                                ,cdOrgao                        ORGAO_UNIDADE          
                                , cdNaturezaReceitaTC           CODIGO_ESPECIFICACAO_RECEITA		                        
                                , idTipoDeducao                 TIPO_DEDUCAO_RECEITA
		                        , cdFonteRecursoTC              CODIGO_FONTE_RECURSO_TC
		                        , SUM(vlMovimento)	            VALOR_RECEITA
                    FROM
                    (
                        Select   vlMovimento
                                , idTipoDeducao 
                                , (SELECT LEFT(REPLACE(NaturezaReceitaTCE.cdNaturezaReceita,'.',''),8)  
	                    FROM
                            (SELECT TOP 1 cdNaturezaReceita FROM dataview_natureza_receita nr
	                            Join(SELECT Hierarquia.idNAturezaReceitaPai 
	                        From dataview_natureza_receita dnr 
                            INNER Join {0}PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia 
                                On dnr.idNaturezaReceita = Hierarquia.idNAturezaReceita 
                            WHERE DATAVIEW_RECEITA.idNaturezaReceita = dnr.idNaturezaReceita) As NaturezaPai
	                            On nr.idNaturezaReceita = NaturezaPai.idNAturezaReceitaPai
	                        WHERE nr.idOrigemNatureza = 1 
                        ORDER BY cdNaturezaReceita DESC) as NaturezaReceitaTCE
                    ) as cdNaturezaReceitaTC
                    , cdFonteRecursoTC
                    , SC_RUO.cdOrgao
                    , SC_RUO.cdUnidade
                    , COALESCE(cdDetalhamentoTC,0) AS cdDetalhamentoTC
                FROM

                (
                    Select  UnidadeGestora.cdUnidadeGestora
                            , DATAVIEW_SALDO_RECEITA.cdReceita,
                            vlOI_ReceitaMenosEstorno AS vlMovimento,
                            0 as idTipoDeducao 
                    From UnidadeGestora INNER Join DATAVIEW_SALDO_RECEITA
                        On UnidadeGestora.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora
                    Where UnidadeGestora.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora
                    --And idPrestacaoContas = 1

                UNION
                    Select  UnidadeGestora.cdUnidadeGestora
                            , DATAVIEW_SALDO_RECEITA.cdReceita,
                            vlOI_DedRenunciaMenosEstorno * -1 As vlMovimento
                            , 91 as idTipoDeducao
                    From UnidadeGestora INNER Join DATAVIEW_SALDO_RECEITA
                        On UnidadeGestora.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora
                    Where UnidadeGestora.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora
                    --And idPrestacaoContas = 1
                    And vlPrevDedRenuncia > 0

                UNION
                    Select  UnidadeGestora.cdUnidadeGestora
                            , DATAVIEW_SALDO_RECEITA.cdReceita,
                            vlOI_DedRestituicaoMenosEstorno * -1  As vlMovimento, 92 as idTipoDeducao
                    From UnidadeGestora INNER Join DATAVIEW_SALDO_RECEITA
                        On UnidadeGestora.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora
                    Where UnidadeGestora.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora
                    --And idPrestacaoContas = 1
                    And vlPrevDedRestituicao > 0

                UNION
                    Select UnidadeGestora.cdUnidadeGestora
                           , DATAVIEW_SALDO_RECEITA.cdReceita,
                           vlOI_DedDescontoMenosEstorno * -1  As vlMovimento
                            , 93 as idTipoDeducao
                    From UnidadeGestora INNER Join DATAVIEW_SALDO_RECEITA
                        On UnidadeGestora.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora
                    Where UnidadeGestora.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora
                    --And idPrestacaoContas = 1
                    And vlPrevDedDescontoConcedido > 0

                UNION
                    Select UnidadeGestora.cdUnidadeGestora
                        , DATAVIEW_SALDO_RECEITA.cdReceita
                        ,vlOI_DedFundebMenosEstorno * -1  As vlMovimento
                        , 95 as idTipoDeducao
                    From UnidadeGestora INNER Join DATAVIEW_SALDO_RECEITA
                        On UnidadeGestora.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora
                    Where UnidadeGestora.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora
                    --And idPrestacaoContas = 1
                    And vlPrevDedFUNDEB > 0

                UNION
                    Select UnidadeGestora.cdUnidadeGestora
                            , DATAVIEW_SALDO_RECEITA.cdReceita
                            ,vlOI_DedCompensacaoMenosEstorno * -1  As vlMovimento
                            , 96 as idTipoDeducao
                    From UnidadeGestora INNER Join DATAVIEW_SALDO_RECEITA
                        On UnidadeGestora.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora
                    Where UnidadeGestora.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora
                    --And idPrestacaoContas = 1
                    And vlPrevDedCompensacao > 0


                UNION
                    Select UnidadeGestora.cdUnidadeGestora
                            , DATAVIEW_SALDO_RECEITA.cdReceita
                            ,vlOI_DedRetificacaoMenosEstorno * -1  As vlMovimento
                            , 98 as idTipoDeducao
                    From UnidadeGestora INNER Join DATAVIEW_SALDO_RECEITA
                        On UnidadeGestora.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora
                    Where UnidadeGestora.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora
                    --And idPrestacaoContas = 1
                    And vlPrevDedRetificacao > 0
 
                UNION
                    Select UnidadeGestora.cdUnidadeGestora
                            , DATAVIEW_SALDO_RECEITA.cdReceita
                            ,vlOI_DedOutrasMenosEstorno * -1  As vlMovimento
                            , 99 as idTipoDeducao
                    From UnidadeGestora INNER Join DATAVIEW_SALDO_RECEITA
                        On UnidadeGestora.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora
                    Where UnidadeGestora.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora
                    --And idPrestacaoContas = 1
                    And vlPrevDedOutrasDeducoes > 0) T1 

                INNER Join DATAVIEW_RECEITA
                    On T1.cdUnidadeGestora = DATAVIEW_RECEITA.cdUnidadeGestora
                    And T1.cdReceita = DATAVIEW_RECEITA.cdReceita
                INNER Join QueryFonteRecurso
                    On DATAVIEW_RECEITA.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso 
                Left Join CodigoAplicacao 
                    On CodigoAplicacao.cdAplicacao = DATAVIEW_RECEITA.cdAplicacao
                Left Join  DATAVIEW_SC_RECEITAS_UNID_ORCAM AS SC_RUO
                    On DATAVIEW_RECEITA.cdReceita = SC_RUO.cdReceita) T2 

                GROUP BY    cdNaturezaReceitaTC, cdFonteRecursoTC, idTipoDeducao,
                            cdOrgao, cdUnidade, cdDetalhamentoTC 
                
                HAVING SUM(vlMovimento) <> 0

                ORDER BY cdOrgao, cdUnidade, cdNaturezaReceitaTC, cdFonteRecursoTC, idTipoDeducao ", Torravo.CP.modConstantesGerais.glbPrefixoPPA)

        ' cdNaturezaReceitaTC is found per revenue row: the parents of its natureza come from
        ' PPAHierarquiaNaturezaReceita, those with idOrigemNatureza = 1 are kept, the highest
        ' cdNaturezaReceita is taken, and its dots are removed before the code is cut to 8
        ' characters, so "1.2.3.4.5.6.7.8.9" becomes "12345678". The left join to SC_RUO keeps
        ' revenues with no budget unit, and those rows carry null organ and unit. Rows are summed
        ' by natureza, source, deduction type, organ, unit and cdDetalhamentoTC. Because the
        ' detail code is grouped but not selected, rows that differ only in it stay separate.
        ' HAVING drops groups whose sum is zero, so type 0 and its deductions come out as separate
        ' signed lines.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of PrevisaoReceitaDTO)(strSQL, 512, parDataBaseMvto).ToList
    End Function

    ''' <summary>
    ''' <para> Objetivo: Obtém os dados dos ProjetoAtividade</para>
    ''' <para> Sistemas: CP </para>
    ''' </summary>
    Public Function ObterDadosProjetoAtividade(parDataBaseMvto As DAODatabase) As List(Of ProjetoAtividadeDTO) Implements ILOALeiOrcamentariaAnualWebServiceDAO.ObterDadosProjetoAtividade
        ' Fixed SQL that lists each project or activity used by at least one expense. The join
        ' requires matching destino and project codes, a subproject code of 0, and an existing
        ' gestor unit. The GROUP BY removes duplicates the way DISTINCT would. dsObjetivo is cast
        ' to VARCHAR(255) in both the select list and the GROUP BY so that the two expressions
        ' match and the column can be grouped. The cast also cuts objectives longer than 255
        ' characters.
        Dim strSQL As AutoStringBuilder = " SELECT Despesa.cdDestino                                                 CODIGO_DESTINO
                           ,Despesa.cdProjetoAtividade                                       CODIGO_PROJETO_ATIVIDADE
                           ,Despesa.cdFuncao                                                 CODIGO_FUNCAO
                           ,Despesa.cdPrograma                                               CODIGO_PROGRAMA   
                           ,ProjetoAtividade.dsProjetoAtividade                              DESCRICAO_PROJETO_ATIVIDADE 
                           ,CAST(ProjetoAtividade.dsObjetivo AS VARCHAR(255))                DESCRICAO_OBJETIVO
                      FROM Despesa, ProjetoAtividade, UnidadeGestora
                     WHERE Despesa.cdDestino = ProjetoAtividade.cdDestino
                       AND Despesa.cdProjetoAtividade = ProjetoAtividade.cdProjetoAtividade
                       AND ProjetoAtividade.cdSubprojetoSubatividade = 0
                       AND Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora
                  GROUP BY Despesa.cdDestino
                           ,Despesa.cdPrograma
		                   ,Despesa.cdFuncao
		                   ,Despesa.cdProjetoAtividade                                                                                 
                           ,ProjetoAtividade.dsProjetoAtividade
		                   ,CAST(ProjetoAtividade.dsObjetivo AS VARCHAR(255)) "

        ' The builder is turned into a string with ToString before it is handed to supEnumeraSQL.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ProjetoAtividadeDTO)(strSQL.ToString, 512, parDataBaseMvto).ToList
    End Function

    ''' <summary>
    ''' <para> Objetivo: Obtém os dados da fonte do recurso</para>
    ''' <para> Sistemas: CP </para>
    ''' </summary>
    Public Function ObterDadosFonteRecurso(parIdFundamentoLegal As Integer, parDataBaseMvto As DAODatabase) As List(Of FonteRecursoLOADTO) Implements ILOALeiOrcamentariaAnualWebServiceDAO.ObterDadosFonteRecurso
        ' Totals the budgeted amount per expense classification from movement types 401 and 405
        ' only. VALOR_ORCADO is the sum of type 401 amounts minus the sum of type 405 amounts, so
        ' 5000 of type 401 and 1200 of type 405 in one group give 3800. Movimento.dtMovimento, the
        ' full date, is part of the grouping, so movements on different days form different rows
        ' that share the same ANO_ORCAMENTO. A 401 and a 405 on separate days therefore appear as
        ' 5000 and -1200. TIPO_DOTACAO is the constant 9, and a destino of 0 is reported as
        ' TIPO_ACAO 9 but sorted as 0, which places it first. COALESCE turns a missing application
        ' detail from the left join into 0. NATUREZA_DESPESA is the expense nature code with its
        ' dots removed.
        Dim strSQL As AutoStringBuilder = " SELECT      YEAR(Movimento.dtMovimento)                     ANO_ORCAMENTO
	                            ,9                                              TIPO_DOTACAO 
	                            ,DATAVIEW_SALDO_DESPESA.cdOrgao                 ORGAO
	                            ,DATAVIEW_SALDO_DESPESA.cdUnidade               UNIDADE_ORCAMENTARIA
	                            ,CASE 
		                            WHEN cdDestino = 0
			                            THEN 9
		                            Else cdDestino
		                            End                                         TIPO_ACAO
	                            ,cdProjetoAtividade                             NUMERO_PROJETO_ATIVIDADE
	                            ,QueryFonteRecurso.cdFonteRecursoTC             CODIGO_FONTE_RECURSO_TC
	                            ,COALESCE(cdDetalhamentoTC,0) cdDetalhamentoTC
	                            ,SUM(CASE 
			                            WHEN Movimento.cdTipoMovimento = 401
				                            THEN Movimento.vlMovimento
			                            Else 0
			                            End - Case 
			                            WHEN Movimento.cdTipoMovimento = 405
				                            THEN Movimento.vlMovimento
			                            Else 0
			                            End)                                    VALOR_ORCADO
	                            ,REPLACE(DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa, '.', '') NATUREZA_DESPESA
                From Movimento
                INNER Join DATAVIEW_DESPESA 
                    ON Movimento.cdUnidadeGestora = DATAVIEW_DESPESA.cdUnidadeGestora
	                And Movimento.cdDespesa = DATAVIEW_DESPESA.cdDespesa
                INNER Join DATAVIEW_SALDO_DESPESA 
					ON Movimento.cdUnidadeGestora = DATAVIEW_SALDO_DESPESA.cdUnidadeGestora
	                And Movimento.cdDespesa = DATAVIEW_SALDO_DESPESA.cdDespesa
                INNER Join QueryFonteRecurso ON DATAVIEW_DESPESA.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso
                INNER Join UnidadeGestora ON UnidadeGestora.cdUnidadeGestora = DATAVIEW_DESPESA.cdUnidadeGestora
                Left Join CodigoAplicacao ON CodigoAplicacao.cdAplicacao = DATAVIEW_DESPESA.cdAplicacao
                WHERE
	                (	Movimento.cdTipoMovimento = 401
		                Or Movimento.cdTipoMovimento = 405
	                )
                GROUP BY DATAVIEW_SALDO_DESPESA.cdOrgao
	                ,DATAVIEW_SALDO_DESPESA.cdUnidade
	                ,QueryFonteRecurso.cdFonteRecursoTC
	                ,COALESCE(cdDetalhamentoTC,0)
	                ,cdDestino
	                ,cdProjetoAtividade
	                ,DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa
                    ,Movimento.dtMovimento
                ORDER BY DATAVIEW_SALDO_DESPESA.cdOrgao
	                ,CASE 
		                WHEN cdDestino = 0
			                THEN 0
		                Else cdDestino
		                End
	                ,cdProjetoAtividade
	                ,DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa
	                ,QueryFonteRecurso.cdFonteRecursoTC
	                ,COALESCE(cdDetalhamentoTC,0)"

        ' One FonteRecursoLOADTO comes back for each grouped row, ordered by organ, action type,
        ' project, nature, source and detail.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of FonteRecursoLOADTO)(strSQL, 512, parDataBaseMvto).ToList
    End Function

    ''' <summary>
    ''' <para> Objetivo: Obtém os dados do arquivo anexado</para>
    ''' <para> Sistemas: CP </para>
    ''' </summary>
    Public Function ObterDadosArquivo(parIdFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As List(Of ArquivoDTO) Implements ILOALeiOrcamentariaAnualWebServiceDAO.ObterDadosArquivo
        ' Lists every file attached to the legal texts of the given legal basis, with the id
        ' interpolated directly into the WHERE clause. One row is produced for each link in
        ' TEXTO_JURIDICO_ARQUIVO, carrying the file id, the name stored on the link and the
        ' ARQUIVO content. The inner joins drop texts that have no attachment. The unprefixed
        ' tables are resolved in the database behind parDataBasePPA.
        Dim strSQL As AutoStringBuilder = String.Format("  SELECT AA.ID
                            ,TJA.NOME
                            ,AA.ARQUIVO 
                       FROM TEXTO_JURIDICO TJ
                 INNER JOIN TEXTO_JURIDICO_ARQUIVO TJA 
                         ON TJA.ID_TEXTO_JURIDICO = TJ.ID
                 INNER JOIN ARQUIVO_ANEXADO AA 
                         ON AA.ID = TJA.ID_ARQUIVO_ANEXADO
                      WHERE TJ.ID_FUNDAMENTO_LEGAL = {0} ", parIdFundamentoLegal)

        ' Returns the attachments of the given legal basis as ArquivoDTO objects, in the order the
        ' database returns them.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ArquivoDTO)(strSQL, 512, parDataBasePPA).ToList
    End Function

    ''' <summary>
    ''' <para> Objetivo: Obtém os dados da publicação</para>
    ''' <para> Sistemas: CP </para>
    ''' </summary>
    Public Function ObterDadosPublicidade(parIdFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As List(Of PublicidadeDTO) Implements ILOALeiOrcamentariaAnualWebServiceDAO.ObterDadosPublicidade
        ' Returns one row for each publication record of each legal text of the basis: date,
        ' sequence number, communication medium, vehicle name and URL. Texts with no publication
        ' record produce no rows because of the inner join.
        Dim strSQL As AutoStringBuilder = String.Format("   SELECT TJP.DATA_PUBLICACAO             DATA_PUBLICACAO 
                             ,TJP.NUMERO_SEQUENCIAL          NUMERO_SEQUENCIAL
                             ,TJP.TIPO_MEIO_COMUNICACAO      TIPO_MEIO_COMUNICACAO
                             ,TJP.NOME_VEICULO_COMUNICACAO   NOME_VEICULO_COMUNICACAO
                             ,TJP.URL                        URL
                        FROM TEXTO_JURIDICO TJ 
                  INNER JOIN TEXTO_JURIDICO_PUBLICIDADE TJP 
                          ON TJP.ID_TEXTO_JURIDICO = TJ.ID 
                       WHERE TJ.ID_FUNDAMENTO_LEGAL = {0} ", parIdFundamentoLegal)

        ' The list follows the database's row order, because the query has no ORDER BY.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of PublicidadeDTO)(strSQL, 512, parDataBasePPA).ToList
    End Function

#End Region

End Class
