' Reads accounting data (bank accounts, funded debts and their attached files, accounting entries,
' financial investments, bank balances and bank reconciliation items) by building SQL text and
' handing it to supEnumeraSQL, with the result typed as the DTO each method names. Most queries
' take their period from parAssunto.MesRegistroContabil and glbExercicio: FugObterPrimeiroDiaMes
' and FugObterUltimoDiaMes compute the bounds, and clsSQL.DataToSQL writes them into the SQL as
' literals. The unit filter comes from parAssunto.CodigoUnidadeGestora, where the value 9999
' switches to selecting units by idPrestacaoContas. The class keeps no fields: each call receives
' the database to query and otherwise reads only globals such as glbExercicio, glbPrefixoSql and
' glbCdUgCriacao. ObterDadosDivida returns ID_ARQUIVO_ANEXADO, which ObterDadosDocumentoDivida
' takes to load the stored file, and the reconciliation query is assembled from two private
' helpers that supply its column list and unit filter.
Imports JALTENOR.CP.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports Torravo.CP.modConstantesGerais
Imports JALTENOR.CP.Dominio.Formatacao
Imports System.Text.RegularExpressions
Imports [AS].Comum

''' <summary>
''' Holds no fields; every method builds its SQL from its arguments and globals at call time, so
''' separate calls share no state through an instance.
''' </summary>
Public Class RegistroContabilMunicipalWebServiceDAO
    Implements IDisposable, IRegistroContabilMunicipalWebServiceDAO

#Region "Métodos get/set para as variáveis membro"
#End Region

#Region "IDisposable Support"

    'IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only tells the garbage collector to skip finalization; there is nothing else to release
        ' because the class holds no resources of its own.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Registro Contabil Municipal"

    ''' <summary>
    ''' Obtem uma lista de Contas Bancárias
    ''' </summary>
    ''' <returns>Lista de Contas bancárias</returns>
    Function ObterDadosContaBancaria(parAssunto As EventoEsfinge, parDataBaseMvto As DAODatabase) As List(Of ContaBancariaDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosContaBancaria

        ' Each bank account is turned into fixed-width codes. The agency is zero-padded to 5
        ' digits and followed by the last character of its check digit, with an empty digit
        ' becoming 0: agency 123 with digit '4' gives '001234'. The account number and its digit
        ' are joined with no separator and padded with spaces to exactly 15 characters: 4567 with
        ' '8' gives '45678' plus 10 spaces. Sorting on the account number right-aligned in 15
        ' spaces makes the text order follow the number, so 99 comes before 100.
        Dim lLista = supEnumeraSQL(Of ContaBancariaDTO)(
            String.Format(
            "  SELECT FORMAT(DVCR.cdBanco, '0000')          CODIGO_BANCO
                            ,RIGHT('00000' + CONVERT( VARCHAR, DVCR.cdAgencia),5) + 
                            RIGHT( '0' + CASE WHEN CONVERT(VARCHAR, DVCR.dgAgencia) = '' THEN 0 
                                         ELSE CONVERT(VARCHAR, DVCR.dgAgencia) 
                                         END,1)                   CODIGO_AGENCIA_BANCARIA
                            ,LEFT(CASE WHEN DVCR.dgContaCorrente <> '' THEN CONVERT(VARCHAR, DVCR.cdContaCorrente)
                                       + ''
                                       + DVCR.dgContaCorrente
                                  ELSE CONVERT(VARCHAR, DVCR.cdContaCorrente)
                                   END + Space(15), 15)           CODIGO_CONTA_BANCARIA
                            ,LEFT(DVCC.dsConta, 100) NOME_CONTA 
                       FROM DATAVIEW_CONTA_CONTABIL DVCC
                 INNER JOIN DATAVIEW_CONTA_CORRENTE DVCR
                         ON DVCC.cdContaContabil = DVCR.cdContaContabil
                 INNER JOIN QUERYFonteRecurso QF
                         ON QF.cdFonteRecurso = DVCC.cdFonteRecurso 
                 INNER JOIN UnidadeGestora UG 
                         ON UG.cdUnidadeGestora = DVCC.cdUnidadeGestora 
                      WHERE DVCC.cdUgVinculada IN (CASE WHEN 9999 = '{0}' THEN DVCC.cdUgVinculada ELSE 9999 END, 9999)
                        AND idPrestacaoContas = CASE WHEN 9999 = '{1}' THEN 1 ELSE idPrestacaoContas END
                        AND DVCC.dtAlteracao  BETWEEN {2} AND {3}
                        AND DVCC.idSituacao = 0 
                   ORDER BY DVCR.cdBanco 
                            ,DVCR.cdAgencia
                            ,RIGHT(SPACE(15) + CONVERT(VARCHAR,DVCR.cdContaCorrente),15)
                            ,DVCC.dsConta ",
            Replace(parAssunto.CodigoUnidadeGestora, "'", "''"), Replace(parAssunto.CodigoUnidadeGestora, "'", "''"),
            clsSQL.DataToSQL(FugObterPrimeiroDiaMes(parAssunto.MesRegistroContabil, glbExercicio)),
            clsSQL.DataToSQL(FugObterUltimoDiaMes(parAssunto.MesRegistroContabil, glbExercicio))),
        512,
        parDataBaseMvto)

        ' ToList turns the enumeration into the List the interface signature returns.
        Return lLista.ToList()

    End Function

    ''' <summary>
    ''' Obtem uma lista de Dividas Fundadas
    ''' </summary>
    ''' <returns>Lista de dividas</returns>
    Function ObterDadosDivida(parAssunto As EventoEsfinge, parDataBasePPA As DAODatabase) As List(Of DividaDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosDivida

        ' Selects funded debts whose contract was signed inside the reporting month, with
        ' idPrestacaoContas = 1 and origin other than 3. TIPO_DIVIDA maps the origin: 1 gives
        ' '05', 2 gives '06', 5 to 8 give '07', and any other origin (4, for example) gives '08'.
        ' The CNPJ/CPF is zero-padded to 14 digits. UnidadeGestora and QueryFornecedor are read
        ' from another database, whose name is glbPrefixoSql + 'CPE' + glbExercicio. The supplier
        ' join is a LEFT JOIN keyed on glbCdUgCriacao, so a debt without a matching creditor still
        ' appears with a null CNPJ/CPF.
        Dim lLista = supEnumeraSQL(Of DividaDTO)(
            String.Format(
            "  SELECT LEFT(nrLeiAutorizativa, 16)                                             NUMERO_LEI_AUTORIZADORA
                            ,FORMAT(F.nrCGCCPF, '00000000000000')                                   NUMERO_CNPJ_CPF_CONTRATADO
                            ,FORMAT(IIf(idOrigemDivida = 1, 5, IIf(idOrigemDivida = 2, 6, 
                                    IIf(idOrigemDivida >= 5 AND idOrigemDivida <= 8, 7, 8))), '00') TIPO_DIVIDA
                            ,LEFT(nrContrato, 16)                                                   NUMERO_CONTRATO
                            ,dtAssinaturaContrato                                                   DATA_CONTRATO
                            ,vlAutorizado                                                           VALOR_AUTORIZADO
                            ,vlDividaContratada                                                     VALOR_CONTRATO
                            ,dtLeiAutorizativa                                                      DATA_LEI_AUTORIZATIVA
                            ,dsContrato                                                             DESCRICAO_EMENTA
                            ,ID_ARQUIVO_ANEXADO                                                     ID_ARQUIVO_ANEXADO
                       FROM PPADIVIDAFUNDADA DF
	             INNER JOIN {0}CPE{1}.DBO.UnidadeGestora UG
			             ON DF.cdGrupoUnidadeGestora = UG.cdUnidadeGestora
                 LEFT  JOIN {2}CPE{3}.DBO.QueryFornecedor F
                         ON F.cdUnidadeGestora = {4} 
                        And F.cdFornecedor = DF.cdCredor 
                      WHERE idPrestacaoContas = 1
	                    AND dtAssinaturaContrato BETWEEN {5} AND {6}
	                    AND idOrigemDivida <> 3",
            glbPrefixoSql, glbExercicio,
            glbPrefixoSql, glbExercicio,
            glbCdUgCriacao,
            clsSQL.DataToSQL(FugObterPrimeiroDiaMes(parAssunto.MesRegistroContabil, glbExercicio)),
            clsSQL.DataToSQL(FugObterUltimoDiaMes(parAssunto.MesRegistroContabil, glbExercicio))),
        512,
        parDataBasePPA)

        ' The ID_ARQUIVO_ANEXADO in each returned item is the key ObterDadosDocumentoDivida
        ' expects.
        Return lLista.ToList()

    End Function

    ''' <summary>
    ''' Loads the attached file (id, name and content) for an ID_ARQUIVO_ANEXADO value returned by
    ''' ObterDadosDivida.
    ''' </summary>
    Function ObterDadosDocumentoDivida(parIdArquivoAnexado As Integer, parDataBasePPA As DAODatabase) As DocumentoDividaDTO Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosDocumentoDivida

        ' The Integer parameter is interpolated straight into the SQL as a number, so no quoting
        ' or escaping applies to it.
        Dim lDoc = supEnumeraSQL(Of DocumentoDividaDTO)(
            $"  SELECT AA.ID        ID
                            ,AA.NOME     NOME_ARQUIVO
                            ,AA.ARQUIVO  ARQUIVO
                       FROM ARQUIVO_ANEXADO AA 
                      WHERE AA.ID = {parIdArquivoAnexado} ",
        512,
        parDataBasePPA)

        ' Only the first row is used; when no row matches the id, the result is the default value
        ' of DocumentoDividaDTO.
        Return lDoc.FirstOrDefault()

    End Function

    ''' <summary>
    ''' Obtem uma lista de Lancamentos Contábeis
    ''' </summary>
    ''' <returns>Lista de lançamentos contábeis</returns>
    Function ObterDadosLancamentoContabilPlanoUnico(parAssunto As EventoEsfinge, parDataBaseMvto As DAODatabase) As List(Of LancamentoContabilPlanoUnicoDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosLancamentoContabilPlanoUnico

        ' The String.Format arguments are positional. {0} is glbExercicio, and {1}/{2}, {3}/{4}
        ' and {7}/{8} are the same month bounds, repeated for the conta-corrente function, the
        ' MVTCE subquery and the main filter. {5} and {6} are the escaped unit code, so an added
        ' placeholder must keep this order. NUMERO_CONTROLE is the exercise year followed by the
        ' control number zero-padded to 12 digits: control 345 ends in '000000000345'.
        ' NUMERO_SEQUENCIAL prefers the matched nrSequenciaCC_TCE over nrSequencia and pads it to
        ' 8 digits: 57 becomes '00000057'.
        Dim lLista = supEnumeraSQL(Of LancamentoContabilPlanoUnicoDTO)(String.Format(
                                                                                    "  SELECT CONVERT(VARCHAR,{0}) + RIGHT('0000000000000000' + CONVERT(VARCHAR,DVSCC.nrControleFatoContabil),12) NUMERO_CONTROLE
                            ,RIGHT('00000000000'+ CONVERT(VARCHAR,COALESCE(MVTCE.nrSequenciaCC_TCE,DVSCC.nrSequencia)),8)                  NUMERO_SEQUENCIAL
                            ,DVSCC.DTMOVIMENTO                                                                                             DATA_LANCAMENTO
                            ,CASE WHEN LEFT(cdNivelContabil,1) IN (1,2,5,6) OR year(DVSCC.DTMOVIMENTO) >= '2015'
	                              THEN  COALESCE((SELECT LEFT(cdnivelcontabil,15) FROM NiveisTCE WHERE NiveisTCE.cdContaContabil = DVSCC.cdContaContabil), LEFT(cdNivelContabil,15))
	                         ELSE LEFT(cdNivelContabil,15) END CODIGO_CONTA_CONTABIL
                            ,CONVERT(CHAR(75),COALESCE(TabContaCorrente.cdContaCorrente,' ')) CONTA_CORRENTE_CONTABIL 
                            ,CASE WHEN DVSCC.dtmesmovimento <> 0 THEN CASE
                                                                      WHEN indebitocredito = 'C' THEN '01'
                                                                 ELSE '02'
                                                                 END
                            ELSE    
	                                            CASE WHEN COALESCE(TabContaCorrente.cdContaCorrente,'0') <> '0' THEN
		                                                     CASE WHEN Coalesce(DVSCC.cdtipomovimento, 0) IN ( 460, 463, 464, 467 ) THEN '02'
		                                                     ELSE Case when Coalesce(DVSCC.cdtipomovimento, 0) = 0 then
			                                                      CASE WHEN DVSCC.cdTipoMovimento IN (461, 462)  THEN '01' ELSE '02' END
		                                                     ELSE '01'
		                                                     END
		                                                     END
	                                                    ELSE
		                                                CASE WHEN DVSCC.cdTipoMovimento IN (461, 462)  THEN '01' ELSE '02' END
                                                    END
                            END TIPO_LANCAMENTO
                            ,CASE WHEN DVSCC.cdTipoMovimento IN (460, 461, 462, 463) THEN '01'
                                  WHEN DVSCC.idBcteFinanceiro IN ('E','F','P') THEN '03'
                                  WHEN DVSCC.idFatoContabil = 137 
                                       AND COALESCE((SELECT 1 FROM ComplementoHistorico 
                                                      WHERE ComplementoHistorico.cdUnidadeGestora = DVSCC.cdUnidadeGestora
                                                        AND ComplementoHistorico.nrComplHistorico = DVSCC.nrComplHistorico
                                                        AND (ComplementoHistorico.dsComplHistorico LIKE 'Transferência das Contas de Restos a Pagar Inscritos no Exercício para Inscritos' 
                                                             OR ComplementoHistorico.dsComplHistorico LIKE 'Transferência das Contas de Patrimônio Líquido do Exercício para Exercícios Anteriores')), 0) = 1 THEN '01'

                                 ELSE '02' 
                            END TIPO_MOVIMENTO_CONTABIL
                            ,CASE 
		                         WHEN YEAR(DVSCC.DTMOVIMENTO) <= '2014' 
			                         THEN DVSCC.idSuperavitFinanceiro 
		                         WHEN YEAR(DVSCC.DTMOVIMENTO) >= '2015' AND NIVELTCE.idIndicadorSuperavit = 2
			                         THEN DVSCC.idSuperavitFinanceiro 
		                         ELSE ''
		                    END ATRIBUTO_SUPERAVIT_FINANCEIRO

                            ,CASE WHEN DVSCC.idEstorno > 0 THEN 'S' ELSE 'N' END                                          INDICATIVO_ESTORNO_LANCAMENTO
                            ,CONVERT(CHAR(150),LTRIM(COALESCE(dsHistoricoRelato,'')) + ' ' 
                            + CONVERT(VARCHAR(200),COALESCE(dsComplHistorico,'')))                                         HISTORICO_LANCAMENTO
                            ,RIGHT('0000000000000000' + CONVERT(VARCHAR,COALESCE(DVSCC.vlMovimento,DVSCC.vlMovimento)),16) VALOR_LANCAMENTO
                       FROM DATAVIEW_SALDO_CONTA_CONTABIL DVSCC
                 INNER JOIN UnidadeGestora UG
                         ON UG.cdUnidadeGestora = DVSCC.cdUnidadeGestora
                  LEFT JOIN QueryHistoricoPadrao QP
                         ON DVSCC.cdHistoricoPadrao = QP.cdHistoricoPadrao
                  LEFT JOIN ComplementoHistorico CH
                         ON DVSCC.cdUnidadeGestora = CH.cdUnidadeGestora
                        AND DVSCC.nrComplHistorico = CH.nrComplHistorico
                  LEFT JOIN dbo.fc_ContaCorrente_SC_2014 ({1}, {2})  TabContaCorrente
                         ON DVSCC.cdUnidadeGestora = TabContaCorrente.cdUnidadeGestora
                        AND DVSCC.nrSequencia = TabContaCorrente.nrSequencia
                  LEFT JOIN (SELECT MV.cdUnidadeGestora
		                                   ,MV.nrSequencia
		                                   ,MV.nrSequenciaCC_TCE
                               FROM movimentocc_tce MV 
							  WHERE MV.dtMovimento BETWEEN {3} AND {4}
							    AND MV.vlMovimento <> 0
                            ) MVTCE
                         ON TabContaCorrente.cdUnidadeGestora = MVTCE.cdUnidadeGestora
                        AND TabContaCorrente.nrSequencia = MVTCE.nrSequencia
                        AND MVTCE.nrSequenciaCC_TCE = TabContaCorrente.nrSequenciaCC_TCE
                  LEFT JOIN (SELECT TC.CDCONTACONTABIL
		                            ,CC.idIndicadorSuperavit FROM NIVEISTCE TC
		                  LEFT JOIN DATAVIEW_CONTA_CONTABIL CC 
			                 ON CC.CDNIVELCONTABIL = TC.CDNIVELCONTABIL
	                         ) NIVELTCE
	                     ON NIVELTCE.CDCONTACONTABIL = DVSCC.cdContaContabil AND YEAR(DVSCC.DTMOVIMENTO) >= '2015'
                      WHERE UG.cdUnidadeGestora = CASE 
			                                         WHEN 9999 = '{5}' THEN UG.cdUnidadeGestora 
											         ELSE 9999 
										          END
                        AND idPrestacaoContas = CASE 
			                                        WHEN 9999 = '{6}' THEN 1 
							                        ELSE idPrestacaoContas 
										        END
                        AND DVSCC.dtMovimento BETWEEN {7} AND {8} ",
                    glbExercicio,
                    clsSQL.DataToSQL(FugObterPrimeiroDiaMes(parAssunto.MesRegistroContabil, glbExercicio)),
                    clsSQL.DataToSQL(FugObterUltimoDiaMes(parAssunto.MesRegistroContabil, glbExercicio)),
                    clsSQL.DataToSQL(FugObterPrimeiroDiaMes(parAssunto.MesRegistroContabil, glbExercicio)),
                    clsSQL.DataToSQL(FugObterUltimoDiaMes(parAssunto.MesRegistroContabil, glbExercicio)),
                    Replace(parAssunto.CodigoUnidadeGestora, "'", "''"),
                    Replace(parAssunto.CodigoUnidadeGestora, "'", "''"),
                    clsSQL.DataToSQL(FugObterPrimeiroDiaMes(parAssunto.MesRegistroContabil, glbExercicio)),
                    clsSQL.DataToSQL(FugObterUltimoDiaMes(parAssunto.MesRegistroContabil, glbExercicio))),
            512, parDataBaseMvto)

        ' The list holds one item per selected row of DATAVIEW_SALDO_CONTA_CONTABIL in the month,
        ' in no ORDER BY order.
        Return lLista.ToList()

    End Function

    ''' <summary>
    ''' Obtem uma lista de Aplicação Financeira
    ''' </summary>
    ''' <returns>Lista de Aplicação Financeira</returns>
    Function ObterDadosAplicacaoFinanceiraPlanoUnico(parAssunto As EventoEsfinge, parDataBaseMvto As DAODatabase) As List(Of AplicacaoFinanceiraPlanoUnicoDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosAplicacaoFinanceiraPlanoUnico

        Dim lLista = supEnumeraSQL(Of AplicacaoFinanceiraPlanoUnicoDTO)(String.Format(" SELECT cdNivelContabil  CODIGO_CONTA_CONTABIL
                           ,cdContaCorrente CONTA_CORRENTE_CONTABIL
                           ,CASE WHEN SUM(vlRendimento) > 0 THEN 
                                 RIGHT( '0000000000000' + CONVERT(VARCHAR(16), CONVERT(decimal(16,2), SUM(vlRendimento) )),16)
				           ELSE
				                 '-' + RIGHT('0000000000000' + CONVERT(VARCHAR(16), CONVERT(decimal(16,2), SUM(vlRendimento) * -1 )),15)
				           END              VALOR_RENDIMENTO
				           ,CASE WHEN SUM(vlAplicado) > 0 THEN 
                                RIGHT( '0000000000000' + CONVERT(VARCHAR(16), CONVERT(decimal(16,2), SUM(vlAplicado) )),16)
				           ELSE
						            '-' + RIGHT('0000000000000' + CONVERT(VARCHAR(16), CONVERT(decimal(16,2), SUM(vlAplicado) * -1 )),15)
				           END     VALOR_APLICADO
                           ,'0.00' VALOR_RESGATADO
	                  FROM (
                             SELECT 
                                    CASE WHEN LEFT(cdNivelContabil,1) IN (1,2,5,6) 
	                                   THEN (SELECT LEFT(cdnivelcontabil,15) FROM NiveisTCE WHERE NiveisTCE.cdContaContabil = DVCC.cdContaContabil) 
	                                ELSE LEFT(cdNivelContabil,15) END AS cdNivelContabil,
                                    DVCR.cdBanco,
                                    DVCR.cdAgencia,
                                    RIGHT(SPACE(13) + CONVERT(VARCHAR,DVCR.cdContaCorrente),13) AS cdContaCorrente,
                                    DVCR.dgContaCorrente,
                                    DVCR.cdContaContabil, 
                                    DVCC.idOrigemConta, 
                                    DVCR.cdUnidadeGestora, 
                                    CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR, cdFonteRecursoTC),4) 
                                                       FROM QueryFonteRecurso 
                                                      WHERE QueryFonteRecurso.cdFonteRecurso = DVCC.cdFonteRecurso)) AS cdFonteRecursoTC, 
                                    MONTH(DVM.dtMovimento) AS dtMesMovimento, 
                                    CASE WHEN cdTipoMovimento = 472 OR cdTipoMovimento = 475 THEN vlMovimento ELSE vlMovimento * - 1 END As vlRendimento,
                                    CASE WHEN cdTipoMovimento = 505  THEN vlMovimento ELSE vlMovimento * - 1 END As vlAplicado
                               FROM DATAVIEW_MOVIMENTO DVM
                         INNER JOIN DATAVIEW_RECEITA DVR
	                             ON DVR.cdReceita = DVM.cdReceita 
	                            AND DVR.cdUnidadeGestora = DVM.cdUnidadeGestora 
                         INNER JOIN DATAVIEW_CONTA_CONTABIL DVCC
	                             ON DVM.cdContaContabil = DVCC.cdContaContabil 
                         INNER JOIN UnidadeGestora UG 
	                             ON DVM.cdUnidadeGestora = UG.cdUnidadeGestora 
                         INNER JOIN DATAVIEW_CONTA_CORRENTE DVCR
	                             ON DVCC.cdContaContabil = DVCR.cdContaContabil 
                         INNER JOIN RelLrfRclAnalitica
	                             ON REPLACE(RTRIM(REPLACE(CONVERT(NUMERIC(15),cdNivel),'0',' ')),' ','0') = LEFT(REPLACE(DVR.cdNaturezaReceita,'.',''),
	                                LEN(REPLACE(RTRIM(REPLACE(CONVERT(NUMERIC(15),cdNivel),'0',' ')),' ','0')))  
	                     WHERE UG.cdUnidadeGestora = CASE WHEN 9999 = '{0}' THEN UG.cdUnidadeGestora ELSE 9999 END
	                       AND idPrestacaoContas = CASE WHEN 9999 = '{1}' THEN 1 ELSE idPrestacaoContas END
	                       AND RelLrfRclAnalitica.idTipo = 3
	                       AND RelLrfRclAnalitica.cdConta = 1
	                       AND DVM.dtMovimento BETWEEN {2} AND {3}
                   ) AP 
               GROUP BY cdNivelContabil
                        ,cdBanco
                        ,cdAgencia 
                        ,cdContaCorrente
                        ,dgContaCorrente
                        ,cdContaContabil  
                        ,idOrigemConta  
                        ,cdUnidadeGestora
                        ,dtMesMovimento
                        ,cdFonteRecursoTC
             HAVING SUM (vlRendimento) <> 0  
               ORDER BY LEFT(cdNivelContabil,15),
                        RIGHT(SPACE(13) + CONVERT(VARCHAR,cdContaCorrente),13) ",
            Replace(parAssunto.CodigoUnidadeGestora, "'", "''"),
            Replace(parAssunto.CodigoUnidadeGestora, "'", "''"),
            clsSQL.DataToSQL(FugObterPrimeiroDiaMes(parAssunto.MesRegistroContabil, glbExercicio)),
            clsSQL.DataToSQL(FugObterUltimoDiaMes(parAssunto.MesRegistroContabil, glbExercicio))),
            512, parDataBaseMvto)

        ' Items follow the query's order: account level first, then the right-aligned account
        ' number.
        Return lLista.ToList()

    End Function

    ''' <summary>
    ''' Obtem uma lista de Saldos Bancários
    ''' </summary>
    ''' <returns>Lista de Saldos bancários</returns>
    Function ObterDadosSaldoBancario(parAssunto As EventoEsfinge, parDataBaseMvto As DAODatabase) As List(Of SaldoBancarioDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosSaldoBancario

        ' Sums the type 500 movements dated exactly on the last day of the reporting month, one
        ' row per bank account; movements with a zero value are left out before summing. Unlike
        ' ObterDadosContaBancaria, the agency is not zero-padded: agency 123 with digit '4' gives
        ' '1234'. The account joins number and digit with a dash, so 4567 and '8' give '4567-8'.
        ' The UNIDADEGESTORA join only requires that the movement's unit exists; no unit code or
        ' idPrestacaoContas condition is applied here.
        Dim lLista = supEnumeraSQL(Of SaldoBancarioDTO)(String.Format(" SELECT CC.cdBanco                                         CODIGO_BANCO
                           ,CONVERT(VARCHAR, CC.cdAgencia) + RIGHT(CASE WHEN CONVERT(VARCHAR, CC.dgAgencia) = '' THEN 0
                                                                         ELSE CONVERT(VARCHAR, CC.dgAgencia)
                                                                     END, 1)  CODIGO_AGENCIA_BANCARIA      
                           ,CASE WHEN CC.dgContaCorrente <> '' THEN CONVERT(VARCHAR, CC.cdContaCorrente) + '-'  + CC.dgContaCorrente
                            ELSE CONVERT(VARCHAR, CC.cdContaCorrente)
                             END                                              CODIGO_CONTA_BANCARIA
                           ,SUM(M.vlMovimento)                                VALOR_SALDO
                      FROM MOVIMENTO M
                INNER JOIN DATAVIEW_CONTA_CORRENTE CC
                        ON CC.cdContaContabil = M.cdContaContabil
                INNER JOIN UNIDADEGESTORA UG
                        ON UG.cdUnidadeGestora = M.cdUnidadeGestora
                     WHERE M.dtMovimento = {0}
                       AND M.cdTipoMovimento = 500
                       AND M.vlMovimento <> 0 
                  GROUP BY CC.cdBanco
                           ,CC.cdAgencia
                           ,CC.dgAgencia
                           ,CC.cdContaCorrente
                           ,CC.dgContaCorrente  
                  ORDER BY CC.cdBanco
                           ,CC.cdAgencia
                           ,CC.dgAgencia
                           ,CC.cdContaCorrente
                           ,CC.dgContaCorrente ",
            clsSQL.DataToSQL(FugObterUltimoDiaMes(parAssunto.MesRegistroContabil, glbExercicio))),
            512, parDataBaseMvto)

        ' Rows come back sorted by bank, agency, agency digit, account and account digit, as the
        ' ORDER BY above sets.
        Return lLista.ToList()

    End Function

    ''' <summary>
    ''' Obtem Dados Conciliação Bancária
    ''' </summary>
    ''' <returns>Conciliação Bancária</returns>
    Function ObterDadosConciliacaoBancaria(parAssunto As EventoEsfinge, parDataBaseMvto As DAODatabase) As List(Of ConciliacaoBancariaDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosConciliacaoBancaria
        'manter ordenação para conciliação em bloco
        Dim lLista = supEnumeraSQL(Of ConciliacaoBancariaDTO)(
                                                String.Concat(String.Concat(String.Concat(String.Format(
                                                                                                        "   SELECT {0}
                        FROM MOVIMENTO
                            ,QUERYHISTORICOPADRAO
                            ,DATAVIEW_CONTA_CORRENTE
                            ,UNIDADEGESTORA UG
                        WHERE MOVIMENTO.cdContaContabil IN (SELECT DATAVIEW_GRUPO_ASSUNTO.cdContaContabil
                                                            FROM DATAVIEW_GRUPO_ASSUNTO
                                                            WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( 1, 2 ))
                        AND MOVIMENTO.cdHistoricoPadrao = QueryHistoricoPadrao.cdHistoricoPadrao
                        AND DATAVIEW_CONTA_CORRENTE.cdContaContabil = MOVIMENTO.cdContaContabil
                        AND UG.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora ",
                                                                                                        RetornaColunasConciliacaoBancaria(1)),
                                                                                         RetornaFiltroWhereUg(parAssunto.CodigoUnidadeGestora)),
                                                                         String.Format(
                                                                             "    AND MOVIMENTO.dtMovimento <= {0}
                        AND MOVIMENTO.vlMovimento <> 0   
                        AND ((( MOVIMENTO.cdTipoMovimento IN ( 501, 504 ))
                                AND MOVIMENTO.dtDiaConciliacao = 31
                                AND MOVIMENTO.dtMesConciliacao = 12 )
                                OR (( MOVIMENTO.cdTipoMovimento IN (446, 460, 464, 880, 466, 472, 473 ))                    
                                        AND (( MOVIMENTO.idMovConciliado = 'S'
                                            AND ( MOVIMENTO.dtMesConciliacao > 12
                                            OR ( MOVIMENTO.dtMesConciliacao = 12 AND MOVIMENTO.dtDiaConciliacao > 31 )
                                            ))
                                OR MOVIMENTO.idMovConciliado = 'N' )))
                        AND MOVIMENTO.cdTipoMovimento IN ( 460, 461, 462, 463,
                                                            464, 465, 501, 502,
                                                                  503, 504, 880, 881 )

                      UNION ALL

                     SELECT {1}
                       FROM MOVIMENTO
                            ,QUERYHISTORICOPADRAO
                            ,DATAVIEW_CONTA_CORRENTE
                            ,UNIDADEGESTORA UG
                      WHERE MOVIMENTO.cdContaContabil IN (SELECT DATAVIEW_GRUPO_ASSUNTO.cdContaContabil
                                                            FROM DATAVIEW_GRUPO_ASSUNTO
                                                           WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( 1, 2 ))
                        AND QUERYHISTORICOPADRAO.cdHistoricoPadrao = MOVIMENTO.cdHistoricoPadrao
                        AND DATAVIEW_CONTA_CORRENTE.cdContaContabil = MOVIMENTO.cdContaContabil
                        AND UG.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora ",
                                                                             clsSQL.DataToSQL(
                                                                                 FugObterUltimoDiaMes(
                                                                                     parAssunto.MesRegistroContabil,
                                                                                     glbExercicio)),
                                                                             RetornaColunasConciliacaoBancaria(2))),
                                                RetornaFiltroWhereUg(parAssunto.CodigoUnidadeGestora),
                                String.Format(
                                "    AND MOVIMENTO.dtMovimento <= {0}
                        AND MOVIMENTO.vlMovimento <> 0
                        AND ((( MOVIMENTO.cdTipoMovimento = 502 OR cdTipoMovimento = 503 ) 
                                AND MOVIMENTO.dtDiaConciliacao = 31 AND MOVIMENTO.dtMesConciliacao = 12 )
                                OR (( MOVIMENTO.cdTipoMovimento IN ( 445, 474, 448, 475,  467, 465, 461, 881 ))          
                                AND (( MOVIMENTO.idMovConciliado = 'S'
                                AND ( MOVIMENTO.dtMesConciliacao > 12  
                                OR ( MOVIMENTO.dtMesConciliacao = 12 
                                AND MOVIMENTO.dtDiaConciliacao > 31 )))
                                OR MOVIMENTO.idMovConciliado = 'N' )))
                        AND MOVIMENTO.cdTipoMovimento IN ( 460, 461, 462, 463,
                                                            464, 465, 501, 502,
                                                                  503, 504, 880, 881 ) 
                         ORDER  BY CODIGO_BANCO
                                   ,CODIGO_AGENCIA_BANCARIA
                                   ,CODIGO_CONTA_BANCARIA ",
                                                                           clsSQL.DataToSQL(
                                                                               FugObterUltimoDiaMes(
                                                                                   parAssunto.MesRegistroContabil,
                                                                                   glbExercicio)))),
                                                512, parDataBaseMvto)

        ' The list follows the final ORDER BY, which sorts the whole UNION ALL by bank, agency and
        ' account; that is the order the opening comment asks to keep.
        Return lLista.ToList()

    End Function

    ''' <summary>
    ''' Builds the unit condition that is appended after the reconciliation WHERE clauses, so its
    ''' text must start with AND.
    ''' </summary>
    Private Function RetornaFiltroWhereUg(parUg As String) As String

        ' The code "9999" selects every unit whose idPrestacaoContas is 1 instead of a single
        ' unit.
        If parUg = "9999" Then
            Return " AND UG.idPrestacaoContas = 1 "
        Else
            ' Single quotes in the code are doubled because the value is placed inside a quoted
            ' SQL literal: a code O'X is written as 'O''X'.
            Return $" And UG.cdUnidadeGestora = '{Replace(parUg, "'", "''")}' "
        End If

    End Function


    ''' <summary>
    ''' Returns the column list shared by both halves of the reconciliation UNION ALL; parTipo is
    ''' written verbatim as the literal TIPO_OPERCAO, which is 1 for the first half and 2 for the
    ''' second.
    ''' </summary>
    Private Overloads Function RetornaColunasConciliacaoBancaria(parTipo As Integer) As String

            ' TIPO_DOCUMENTO_CONCILIACAO takes the first matching case: payment document 1 or 7
            ' gives 1; 9 or 12, or type 465 whose fact is not 7, 9 or 15, gives 3; 10 or 11 gives
            ' 4; 2 or 8 gives 5; 6 gives 6; 18, or type 464 with document 0 or 5, gives 7;
            ' anything else gives 0. In NUMERO_DOCUMENTO, AND binds tighter than OR, so type 464
            ' always uses nrSequencia. Type 465 with such a fact uses nrSequencia only when
            ' nrDocumentoPagto is 0, and all other rows use nrDocumentoPagto. DESCRICAO_OPERACAO
            ' uses the standard history text when there is no complement number, and the
            ' complement text otherwise.
            Return String.Format(
                             " DATAVIEW_CONTA_CORRENTE.cdBanco                                      CODIGO_BANCO
                 ,CONVERT ( VARCHAR, DATAVIEW_CONTA_CORRENTE.cdAgencia ) 
                           + RIGHT ( CASE WHEN DATAVIEW_CONTA_CORRENTE.dgAgencia = '' THEN 0 
                                     ELSE DATAVIEW_CONTA_CORRENTE.dgAgencia END, 1 )  CODIGO_AGENCIA_BANCARIA
                 ,CASE
                      WHEN DATAVIEW_CONTA_CORRENTE.dgContaCorrente <> '' THEN DATAVIEW_CONTA_CORRENTE.cdContaCorrente
                           + '-'
                           + DATAVIEW_CONTA_CORRENTE.dgContaCorrente
                  ELSE DATAVIEW_CONTA_CORRENTE.cdContaCorrente
                  END                                                                 CODIGO_CONTA_BANCARIA
                  ,MOVIMENTO.nrSequencia                                              NUMERO_SEQUENCIAL_OPERACAO_CONCILIACAO
                  ,'{0}'                                                        TIPO_OPERCAO
                  ,MOVIMENTO.dtMovimento                                              DATA_OPERACAO
                  ,MOVIMENTO.dtDocumento                                              DATA_REGULARIZACAO
                  ,MOVIMENTO.vlMovimento                                              VALOR_OPERACAO
                  ,CASE
                        WHEN MOVIMENTO.idDocumentoPagto IN ( 1, 7 ) THEN 1
                        WHEN MOVIMENTO.idDocumentoPagto IN ( 9, 12 )
                            OR ( MOVIMENTO.cdTipoMovimento = 465
                        AND MOVIMENTO.idFatoContabil NOT IN ( 7, 9, 15 ) ) THEN 3
                        WHEN MOVIMENTO.idDocumentoPagto IN ( 10, 11 ) THEN 4
                        WHEN MOVIMENTO.idDocumentoPagto IN ( 2, 8 ) THEN 5
                        WHEN MOVIMENTO.idDocumentoPagto IN ( 6 ) THEN 6
                        WHEN MOVIMENTO.idDocumentoPagto IN ( 18 )
                            OR ( MOVIMENTO.cdTipoMovimento = 464
                        AND MOVIMENTO.idDocumentoPagto IN ( 0,5) ) THEN 7
                   ELSE 0 
                   END TIPO_DOCUMENTO_CONCILIACAO 
                 ,CASE
                     WHEN MOVIMENTO.cdTipoMovimento IN ( 464 )
                          OR ( MOVIMENTO.cdTipoMovimento = 465
                         AND MOVIMENTO.idFatoContabil NOT IN ( 7, 9, 15 ) )
                         AND MOVIMENTO.nrDocumentoPagto = 0 THEN movimento.nrSequencia
                 ELSE MOVIMENTO.nrDocumentoPagto 
                 END                                                                  NUMERO_DOCUMENTO
                ,CASE
                  WHEN movimento.nrComplHistorico = 0 THEN QUERYHISTORICOPADRAO.dsHistoricoRelato
                  ELSE (SELECT dsComplHistorico
                          FROM   ComplementoHistorico
                         WHERE  ComplementoHistorico.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora
                           AND ComplementoHistorico.nrComplHistorico = MOVIMENTO.nrComplHistorico)
                 END                                                                 DESCRICAO_OPERACAO ",
                             parTipo)


    End Function

#End Region


End Class
