/*
 * Reads the staff records for one reporting period from an ODBC database and turns each row into a
 * ServidorDominio ready for export. BuscarDados builds one SQL text from the period dates in the
 * injected parameters and runs it through Dapper. It then walks the returned list and applies a
 * fixed sequence of rules: document formatting, choice of registration number, situation and
 * payment flags, bank data fallback, admission type and function code. Last, it clears the fields
 * that do not apply to each item's situation. The private helpers EhConcursoPublico,
 * EhTesteSeletivo and ObterMatricula are called only from that loop, and the configuration object
 * is the only state the class keeps.
 */
using Dapper;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;
using Torravo.GP.PrestacaoContas.Utils;
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Servidor
{
    /// <summary>
    /// Repository for ServidorDominio. Each call to BuscarDados opens its own connection and
    /// returns a new list, so an instance keeps no row data between calls.
    /// </summary>
    public class ServidorRepositorio : IRepositorio<ServidorDominio>
    {
        /// <summary>
        /// Supplies the period start and end dates and the ODBC connection string. BuscarDados
        /// reads it on every call.
        /// </summary>
        private readonly IParametrosParana _configuracao;

        public ServidorRepositorio(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }

        #region - IRepositorio<ServidorDominio> Members -

        /// <summary>
        /// Metodo irá buscar dados referente ao Servidor
        /// </summary>
        public List<ServidorDominio> BuscarDados()
        {
            // Only a starting value: the query result replaces it. A query that returns no rows
            // therefore gives an empty list, not null.
            List<ServidorDominio> lstRetorno = new List<ServidorDominio>();

            // Both period bounds become yyyy-MM-dd text and are inserted as literals into the SQL.
            // The start date must equal FichaFinanceiraHeader.dtCompetencia exactly, because the
            // header joins and the WHERE clause compare the two with equality rather than with a
            // range.
            string dtInicio = _configuracao.ObjetosParametros.HistoricoFuncionalParametros.DataInicio.ToString("yyyy-MM-dd");
            string dtFim = _configuracao.ObjetosParametros.HistoricoFuncionalParametros.DataFim.ToString("yyyy-MM-dd");
            // One month before the start date, used to read the position held in the previous
            // competence header (CdCargoAnt). A start on the first of a month gives the first of
            // the month before. AddMonths clamps the day, so a start on a 31st lands on the last
            // day of a shorter previous month.
            DateTime dtInicio1 = _configuracao.ObjetosParametros.HistoricoFuncionalParametros.DataInicio.AddMonths(-1);  // Retrocedente em 1 mês.
            string dtCompetencia = dtInicio1.ToString("yyyy-MM-dd");

            // Chooses which MATRICULA row feeds NovaMatricula. That join is a LEFT JOIN, so an
            // employee without a row of this type gets a null NovaMatricula, and the loop then
            // composes the number with ObterMatricula.
            int iTipoMatriculaBD = 1;  // Solicitação do cliente para considerar sempre Matrícula "FUNCIONAL"

            // Two SELECTs with the same column list, joined by UNION. The first keeps bonds whose
            // tpINSS is 'E', or 'N' with regime 'E'; it takes the bond type and plan from the
            // pension fund tables and is limited to plan 1, plan 2 or no plan. The second keeps
            // tpINSS 'C', '1', 'T' or '2', or 'N' with any other regime, and fixes bond type 7 and
            // plan 0. Both require a type-0 header at the start date, admission by the end date,
            // no settlement date before the start, no indemnity-beneficiary flag and a zero or
            // null special function code.
            var script = $@"
                        SELECT
                        P.nmPessoa  as Nome,
                        ( SELECT TOP 1 TI.idPessoa FROM TCPR2Instalacao AS TI) AS IdEntidadeOrigem,
                        P.NrCpf as NrCpf,
                        --'' as NrCpf,
                        --F.CdMatricula,
                        --F.SqContrato,
                        F.cdMatricula as CdMatricula, 
                        F.sqContrato AS SqContrato, 
                        MATFUNC.MATRICULA AS NovaMatricula,
	                    --   Se 1 -> idTipoSituacaoServidor = 1
	                    --   Se 2 -> idTipoSituacaoServidor = 3
	                    --   Se 3 -> idTipoSituacaoServidor = 2  
                        F.inSituacaoFuncional as InSituacaoFuncional,
                        0 AS IdTipoSituacaoServidor,
                        FFH0.nrBancoCC AS IdBanco,
                        FFH0.nrAgenciaCC AS DsAgencia, 
                        FFH0.nrContaCC AS DsConta,
                        FFH0.dgContaCC AS DigitoContaCorrente,
                        F.NrBancoContaCorrente as IdBancoFuncionario, 
                        F.NrAgenciaContaCorrente as DsAgenciaFuncionario, 
                        F.NrContaCorrente as DsContaFuncionario, 
                        F.dgContaCorrente as DigitoContaCorrenteFuncionario,	
        	         
                            
                        --  Se InPagamentoLiquido 'B' -> flRecebimentoConta = 'S', senão 'N'
                        --  Se InPagamentoLiquido 'D' -> flRecebimentoEspecie = 'S', senão 'N'
                        --  Se InPagamentoLiquido 'C' -> flRecebimentoCheque = 'S', senão 'N'
                        F.InPagamentoLiquido as InPagamentoLiquido,
                        F.DtAdmissao AS DtAdmissao,
                        P.DtNascimento as DataNascimento,
                        -- Bug 210588
                        --(
                        --    SELECT TOP 1 FORMAT(DL.DtAnoDocumentoLegal, '0000') + DL.nrDocumentoLegal
                        --    FROM MOVIMENTOATOLEGAL AS ML
                        --    LEFT JOIN DOCUMENTOLEGAL AS DL ON (DL.CDTIPODOCUMENTOLEGAL = ML.CDTIPODOCUMENTOLEGAL
                        --                                      AND DL.DTANODOCUMENTOLEGAL = ML.DTANODOCUMENTOLEGAL
                        --                                      AND DL.NRDOCUMENTOLEGAL = ML.NRDOCUMENTOLEGAL )
	                    --   WHERE ML.CDMATRICULA = F.cdMatricula
                        --        AND ML.SQCONTRATO = F.sqContrato
                        --        AND ML.CDTIPOMOVIMENTOATO IN (1 , 16)
	                    --   ORDER BY
                        --      ML.CDATOPESSOAL DESC
                        --) AS NrProcessoAdmissao,
                        -- Como o NrProcessoAdmissao é cadastrado diretamente no SIAP e não temos essa informação, enviamos em branco pois é um campo opcional
                        0 as NrProcessoAdmissao,

                        --Tem cdTipoConcurso 0, 1->idTipoIngresso = 1 ou 2, 
                        coalesce( CF.CdTipoConcurso, -1) as CdTipoConcurso, 
                        CASE F.InConcurso
                            WHEN 'S' THEN 'true'
                            WHEN 'N' THEN 'false'       
	                    END AS EhConcursado,                         

                        --Tem inComissionado->idTipoIngresso = 3, 
                        TC.InComissionado,
                        
                        --Tem inComissionado->idTipoIngresso = 4, 
                        F.DtFimContrato,
                        
                        --Tem DtReintegracao->idTipoIngresso = 7, 
                        F.DtReintegracao,
                        
                        --Tem TpReabilitacao->idTipoIngresso = 8, 
                        F.TpReabilitacao,
                        

                        COALESCE(
                            (SELECT TOP 1 'true' as EhRecepcao  
                            FROM HistoricoCedencia HC  
                            WHERE 
                                inCedido = 1  AND -- 1 é recepção, 0 é cessão
                                cdMatricula = F.cdMatricula AND
                                sqContrato = F.sqContrato AND
                                (HC.dtInicio <= '{dtFim}' AND COALESCE(HC.dtFim, '12/31/2999') >= '{dtInicio}')
                            ORDER BY dtInicio DESC)
                        , 'false') as EhRecepcao,
                        
                        TCPRC.CD_CARGO_ELETIVO as IdCargoEletivo, -- Se 13 é Eletivo, senão não é

                        TCEE.cdEntidade AS IdEntidadeOrigemInativo,

                        (Select cdCargo From FichaFinanceiraHeader FFHAnt Where FFHAnt.cdMatricula = F.cdMatricula
																				And FFHAnt.sqContrato = F.SqContrato
																				And FFHAnt.tpRegistro = 0
																				And FFHAnt.dtCompetencia = '{dtCompetencia}') as CdCargoAnt,

                        C.CdCargo as CdCargo,
                        C.nmCargo AS NmCargo,
                        C.TpCargo,
                        CAF.CdFuncao as CdFuncao,
                        CAF.DsFuncao AS NmFuncao,
                        P.NrPis AS NrPISPASEP,
                        TCF.CD_TIPO_FUNDO_SIAP AS IdTipoVinculo,
                        TFP.CdTipoPlano AS CdTipoPlano, 
                        'False' AS FlComplementar,                       
                        P1.nrCpf AS NrCpfServidorOrigemPensao, 
                        -- F.CdMatriculaTitular, 
                        -- F.SqContratoTitular,
                        F.CdMatriculaTitular as CdMatriculaTitular, 
                        F.SqContratoTitular as SqContratoTitular,
                        TCPRC.CD_FUNCAO_ESPECIAL as cdFuncaoEspecial
                    FROM Funcionario AS F
            LEFT JOIN MATRICULA AS MATFUNC ON MATFUNC.CDMATRICULA_FUNCIONARIO = F.cdMatricula
                                             and MATFUNC.SQCONTRATO_FUNCIONARIO = F.SqContrato
                                             and MATFUNC.ID_TIPO_MATRICULA = {iTipoMatriculaBD}
            INNER JOIN Pessoa AS P ON P.CdPessoa = F.CdPessoa
                        INNER JOIN FichaFinanceiraHeader AS FFH ON FFH.cdMatricula = F.cdMatricula
                                                                AND FFH.sqContrato = F.sqContrato
                                                                AND FFH.dtCompetencia = '{dtInicio}'
                                                                AND FFH.tpRegistro = 0 -- ( Solicitação 343162
                                                                                    --SELECT MAX(tpRegistro)
                                                                                    --FROM FichaFinanceiraHeader AS FFH1
                                                                                   -- WHERE FFH1.cdMatricula = F.cdMatricula
                                                                                   --     AND FFH1.sqContrato = F.sqContrato
                                                                                   --     AND FFH1.dtCompetencia = FFH.dtCompetencia
                                                                                   -- )
                        INNER JOIN FichaFinanceiraHeader AS FFH0 ON FFH0.cdMatricula = F.cdMatricula
                                                                AND FFH0.sqContrato = F.sqContrato
                                                                AND FFH0.dtCompetencia = '{dtInicio}'
                                                                AND FFH0.tpRegistro = 0
                        INNER JOIN CARGO AS C ON C.CdCargo = FFH.cdCargo
                        LEFT JOIN TCPR_CARGO TCPRC ON (C.cdCargo = TCPRC.CD_CARGO)    
                        LEFT JOIN TIPOCARGO AS TC ON TC.cdTipoCargo = C.TpCargo
                        LEFT JOIN PESSOA P1 ON (P1.CdPessoa = (SELECT F1.CdPessoa FROM FUNCIONARIO F1 
							                                                WHERE F1.cdMatricula = F.cdMatriculaTitular 	   
						                                                        AND F1.SqContrato = F.sqContratoTitular)) 
                        LEFT JOIN CONC_CONCURSOFUNCIONARIO AS CF ON (CF.cdMatricula = F.cdMatricula
                                                                    AND CF.sqContrato = F.SqContrato
                                                                    AND CF.cdCargo = C.CdCargo)
                        LEFT JOIN CargoFuncao CAF ON CAF.cdCargo = FFH.cdCargo
                                                                    AND CAF.cdFuncao = FFH.cdFuncaoCargo
                        INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio
                        LEFT JOIN HISTORICOFUNDOPREVIDENCIA HFP ON HFP.cdMatricula = F.cdMatricula
                                                                AND HFP.sqContrato = F.sqContrato
                                                                AND HFP.cdFundoPrevidencia > 0 
                                                                AND FFH.dtCompetencia BETWEEN HFP.dtInicio AND COALESCE(HFP.dtFim, '12/31/2999')
                        LEFT JOIN TIPOFUNDOPREVIDENCIA_HISTORICO TFP ON TFP.cdFundoPrevidencia = HFP.cdFundoPrevidencia
                                                                    AND TFP.nrMes = MONTH(FFH.dtCompetencia)
                                                                    AND TFP.nrAno = YEAR(FFH.dtCompetencia)
                        LEFT JOIN TCPR_FUNDO_PREVIDENCIA TCF ON TCF.CD_FUNDO_PREVIDENCIA = HFP.cdFundoPrevidencia
                        LEFT JOIN TCPR2Cadastro AS TCINS ON TCINS.cdMatricula = FFH.cdMatricula
                                                        AND TCINS.sqContrato = FFH.sqContrato
                        LEFT JOIN ENTIDADEEXTERNA EE ON(EE.CdEntidade = F.cdEntidade)
                        LEFT JOIN TCPR_EntidadeExterna TCEE ON (TCEE.ID_ENTIDADEEXTERNA = EE.ID )
                    WHERE 
                        COALESCE(F.dtCalcRescisao, '12/31/2999') >= '{dtInicio}' --2016-01-01
                        AND F.dtAdmissao <= '{dtFim}'                      --2016-01-30
                        AND FFH.dtCompetencia = '{dtInicio}'                 --2016-01-01
                        AND ((VE.tpINSS = 'E') OR ((VE.tpINSS = 'N') AND (VE.tpRegimeContrato = 'E')))
                        AND ((TFP.cdTipoPlano IN (1, 2)) OR (TFP.cdTipoPlano IS NULL))
                        AND (TCINS.IN_BENEFICIARIO_INDENIZACAO IS NULL OR TCINS.IN_BENEFICIARIO_INDENIZACAO = 0) 
                        AND COALESCE(TCPRC.CD_FUNCAO_ESPECIAL,0) = 0
                        
            UNION
                    SELECT
                        P.nmPessoa  as Nome,
                        ( SELECT TOP 1 TI.idPessoa FROM TCPR2Instalacao AS TI ) AS IdEntidadeOrigem,
                        P.NrCpf as NrCpf,
                        --'' as NrCpf,
                        --F.CdMatricula,
                        --F.SqContrato,
                        F.cdMatricula as CdMatricula ,
                        F.sqContrato as SqContrato, 
                        MATFUNC.MATRICULA AS NovaMatricula,
	                    -- Se 1->idTipoSituacaoServidor = 1
                        -- Se 2->idTipoSituacaoServidor = 3
                        -- Se 3->idTipoSituacaoServidor = 2
                        F.inSituacaoFuncional as InSituacaoFuncional,
                        0 AS IdTipoSituacaoServidor,
                        FFH0.nrBancoCC AS IdBanco,
                        FFH0.nrAgenciaCC AS DsAgencia, 
                        FFH0.nrContaCC AS DsConta,
                        FFH0.dgContaCC AS DigitoContaCorrente,
                        F.NrBancoContaCorrente as IdBancoFuncionario, 
                        F.NrAgenciaContaCorrente as DsAgenciaFuncionario, 
                        F.NrContaCorrente as DsContaFuncionario, 
                        F.dgContaCorrente as DigitoContaCorrenteFuncionario,	

                        --  Se InPagamentoLiquido 'B'->flRecebimentoConta = 'S', senão 'N'
                        --  Se InPagamentoLiquido 'D'->flRecebimentoEspecie = 'S', senão 'N'
                        --  Se InPagamentoLiquido 'C'->flRecebimentoCheque = 'S', senão 'N'
                        F.InPagamentoLiquido,
                        F.DtAdmissao AS DtAdmissao,
                        P.DtNascimento as DataNascimento,
                        -- Bug 210588
                        --(
                        --    SELECT TOP 1 FORMAT(DL.DtAnoDocumentoLegal, '0000') + DL.nrDocumentoLegal
                        --    FROM MOVIMENTOATOLEGAL AS ML
                        --    LEFT JOIN DOCUMENTOLEGAL AS DL ON (DL.CDTIPODOCUMENTOLEGAL = ML.CDTIPODOCUMENTOLEGAL
                        --                                      AND DL.DTANODOCUMENTOLEGAL = ML.DTANODOCUMENTOLEGAL
                        --                                      AND DL.NRDOCUMENTOLEGAL = ML.NRDOCUMENTOLEGAL )
	                    --   WHERE ML.CDMATRICULA = F.cdMatricula
                        --        AND ML.SQCONTRATO = F.sqContrato
                        --        AND ML.CDTIPOMOVIMENTOATO IN (1 , 16)
	                    --   ORDER BY
                        --      ML.CDATOPESSOAL DESC
                        --) AS NrProcessoAdmissao,
                        -- Como o NrProcessoAdmissao é cadastrado diretamente no SIAP e não temos essa informação, enviamos em branco pois é um campo opcional
                        0 as NrProcessoAdmissao,

                        --Tem cdTipoConcurso 0, 1->idTipoIngresso = 1 ou 2, 
                        coalesce( CF.CdTipoConcurso, -1) as CdTipoConcurso, 
                        CASE F.InConcurso
                            WHEN 'S' THEN 'true'
                            WHEN 'N' THEN 'false'       
	                    END AS EhConcursado,

                        --Tem inComissionado->idTipoIngresso = 3, 
                        TC.InComissionado,
                        
                        --Tem inComissionado->idTipoIngresso = 4, 
                        F.DtFimContrato,
                        
                        --Tem DtReintegracao->idTipoIngresso = 7, 
                        F.DtReintegracao,
                        
                        --Tem TpReabilitacao->idTipoIngresso = 8, 
                        F.TpReabilitacao,


                        COALESCE(
                            (SELECT TOP 1 'true' as EhRecepcao  
                            FROM HistoricoCedencia HC  
                            WHERE 
                                inCedido = 1  AND -- 1 é recepção, 0 é cessão
                                cdMatricula = F.cdMatricula AND
                                sqContrato = F.sqContrato AND
                                (HC.dtInicio <= '{dtFim}' AND COALESCE(HC.dtFim, '12/31/2999') >= '{dtInicio}')
                            ORDER BY dtInicio DESC)
                        , 'false') as EhRecepcao,
                        
                        TCPRC.CD_CARGO_ELETIVO as IdCargoEletivo, -- Se 13 é Eletivo, senão não é
                        
                        TCEE.cdEntidade AS IdEntidadeOrigemInativo,
						(Select cdCargo From FichaFinanceiraHeader FFHAnt Where FFHAnt.cdMatricula = F.cdMatricula
																				  And FFHAnt.sqContrato = F.SqContrato
																				  And FFHAnt.tpRegistro = 0
																				  And FFHAnt.dtCompetencia = '{dtCompetencia}') as CdCargoAnt,
                        C.CdCargo as CdCargo,
                        C.nmCargo AS NmCargo,
                        C.TpCargo,
                        CAF.CdFuncao as CdFuncao,
                        CAF.DsFuncao AS NmFuncao,
                        P.NrPis AS NrPISPASEP,
                        7 AS IdTipoVinculo,
                        0 AS CdTipoPlano, 
                        'False' AS FlComplementar,   
                        P1.nrCpf AS NrCpfServidorOrigemPensao, 
                        -- F.CdMatriculaTitular, 
                        -- F.SqContratoTitular,
                        F.CdMatriculaTitular as CdMatriculaTitular, 
                        F.SqContratoTitular as SqContratoTitular, 
                        TCPRC.CD_FUNCAO_ESPECIAL as cdFuncaoEspecial
                    FROM Funcionario AS F
                          LEFT JOIN MATRICULA AS MATFUNC ON MATFUNC.CDMATRICULA_FUNCIONARIO = F.cdMatricula
                                             and MATFUNC.SQCONTRATO_FUNCIONARIO = F.SqContrato
                                             and MATFUNC.ID_TIPO_MATRICULA = {iTipoMatriculaBD}
                        INNER JOIN Pessoa AS P ON P.CdPessoa = F.CdPessoa
                        INNER JOIN FichaFinanceiraHeader AS FFH ON FFH.cdMatricula = F.cdMatricula
                                                               AND FFH.sqContrato = F.sqContrato
                                                               AND FFH.dtCompetencia = '{dtInicio}'
                                                               AND FFH.tpRegistro = 0 -- ( Solicitação 343162
                                                                                     --SELECT MAX(tpRegistro)
                                                                                     --FROM FichaFinanceiraHeader AS FFH1
                                                                                     --WHERE FFH1.cdMatricula = F.cdMatricula
                                                                                     --     AND FFH1.sqContrato = F.sqContrato
                                                                                     --     AND FFH1.dtCompetencia = FFH.dtCompetencia
					                                                                  --)
                        INNER JOIN FichaFinanceiraHeader AS FFH0 ON FFH0.cdMatricula = F.cdMatricula
                                                                        AND FFH0.sqContrato = F.sqContrato
                                                                        AND FFH0.dtCompetencia = '{dtInicio}'
                                                                        AND FFH0.tpRegistro = 0
                        INNER JOIN CARGO AS C ON C.CdCargo = FFH.cdCargo
                        LEFT JOIN TCPR_CARGO TCPRC ON (C.cdCargo = TCPRC.CD_CARGO)                     
                        LEFT JOIN TIPOCARGO AS TC ON TC.cdTipoCargo = C.TpCargo
                        LEFT JOIN PESSOA P1 ON (P1.CdPessoa = (SELECT F1.CdPessoa FROM FUNCIONARIO F1 
							                                              WHERE F1.cdMatricula = F.cdMatriculaTitular 	   
						                                                        AND F1.SqContrato = F.sqContratoTitular)) 
                        LEFT JOIN CONC_CONCURSOFUNCIONARIO AS CF ON (CF.cdMatricula = F.cdMatricula
                                                                     AND CF.sqContrato = F.SqContrato
                                                                     AND CF.cdCargo = C.CdCargo)
                        LEFT JOIN CargoFuncao CAF ON CAF.cdCargo = FFH.cdCargo
                                                 AND CAF.cdFuncao = FFH.cdFuncaoCargo
                        LEFT JOIN TCPR2Cadastro AS TCINS ON TCINS.cdMatricula = FFH.cdMatricula
                                                        AND TCINS.sqContrato = FFH.sqContrato
                        INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio
                        LEFT JOIN ENTIDADEEXTERNA EE ON(EE.CdEntidade = F.cdEntidade)
                        LEFT JOIN TCPR_EntidadeExterna TCEE ON (TCEE.ID_ENTIDADEEXTERNA = EE.ID )                    
                    WHERE
                        COALESCE(F.dtCalcRescisao, '12/31/2999') >= '{dtInicio}' -- 2016-01-01
                        AND F.dtAdmissao <= '{dtFim}' --2016-01-30
                        AND FFH.dtCompetencia = '{dtInicio}' --2016-01-01
                        AND (((VE.tpINSS IN ('C', '1', 'T', '2')) OR ((VE.tpINSS = 'N') AND (VE.tpRegimeContrato <> 'E'))))
                        AND (TCINS.IN_BENEFICIARIO_INDENIZACAO IS NULL OR TCINS.IN_BENEFICIARIO_INDENIZACAO = 0) 
                        AND COALESCE(TCPRC.CD_FUNCAO_ESPECIAL,0) = 0
                        
                    ORDER BY
                        P.NrCpf,
                        CdMatricula,
						SqContrato
                ";

            // A new connection is created for each call and disposed when the block ends. Dapper
            // opens it for the query because it is still closed at this point.
            using (OdbcConnection connection = new OdbcConnection(_configuracao.ConnectionString))
            {
                // Dapper maps each column to the ServidorDominio member of the same name, so the
                // SQL aliases must match those names. The constant columns IdTipoSituacaoServidor
                // and FlComplementar are only defaults that the loop overwrites. The timeout is in
                // seconds, so the query may run for up to five minutes before it fails.
                lstRetorno = connection.Query<ServidorDominio>(script, commandTimeout: 300).ToList();
            }
            //Executando regras
            foreach (var item in lstRetorno)
            {
                    // The SQL already keeps only rows whose special function code is zero or null.
                    // The rules below run only for items whose mapped cdFuncaoEspecial is 0, and
                    // any other item is returned exactly as it was read.
                    if (item.cdFuncaoEspecial == 0)
                    {
                        // Formatar os campos NrCpf, NrMatricula, NrCpfServidorOrigemPensao
                        item.NrCpf = string.IsNullOrWhiteSpace(item.NrCpf) ? "" : Formatar.FormataCPF(item.NrCpf.Trim());
                        // A null or blank CPF becomes an empty string, and any other value goes
                        // through Formatar.FormataCPF. The main CPF is trimmed before formatting,
                        // but the origin-pension CPF is not. The origin-pension CPF is emptied
                        // again further down for anyone who is not a pensioner.
                        item.NrCpfServidorOrigemPensao = string.IsNullOrEmpty(item.NrCpfServidorOrigemPensao) ? "" : Formatar.FormataCPF(item.NrCpfServidorOrigemPensao);
                        //Verificar se a matricula nova está nula. Se não estiver, usar a nova
                        if (string.IsNullOrEmpty(item.NovaMatricula))
                        {
                            // No registration of the chosen type exists, so the number is built
                            // from the registration code and the contract. ObterMatricula returns
                            // an empty string when either part is not positive.
                            item.NrMatricula = ObterMatricula(item.CdMatricula, item.SqContrato);
                        }
                        else
                        {
                            // A stored registration number takes precedence over the composed one
                            // whenever it is not empty.
                            item.NrMatricula = item.NovaMatricula;
                        }
                        // Only plan 2 marks the item as complementary. Rows from the second UNION
                        // branch carry plan 0, so they are never complementary.
                        item.FlComplementar = item.CdTipoPlano == 2;

                        //passo 1
                        //Se a situação funcional for igual à "Ativo", então o idTipoSituacaoServidor receberá o ENUM "Ativo".
                        //Caso a situação funcional seja igual à: "Inativo", então será atribuído o ENUM "Inativo" na variável idTipoSituacaoServidor.
                        //Caso seja igual a: "Pensionista", o ENUM: "Pensionista" será atribuído idTipoSituacaoServidor.
                        //Caso não esteja em nenhuma das opções anteriores, então será atribuído o ENUM "Nenhum".
                        if (item.InSituacaoFuncional == TipoDeSituacaoServidorGP.Ativo)
                        {
                            // The situation chosen in this chain drives every clearing step at the
                            // end of the loop, so it has to be set before those steps run.
                            item.IdTipoSituacaoServidor = TipoDeSituacaoServidor.Ativo;
                        }
                        else if (item.InSituacaoFuncional == TipoDeSituacaoServidorGP.Inativo)
                        {
                            item.IdTipoSituacaoServidor = TipoDeSituacaoServidor.Inativo;
                        }
                        else if (item.InSituacaoFuncional == TipoDeSituacaoServidorGP.Pensionista)
                        {
                            item.IdTipoSituacaoServidor = TipoDeSituacaoServidor.Pensionista;
                        }
                        else
                        {
                            // Any code outside the three known situations maps to Nenhum. In the
                            // clearing steps below, Nenhum counts as neither active nor pensioner.
                            item.IdTipoSituacaoServidor = TipoDeSituacaoServidor.Nenhum;
                        }

                        //passo 2
                        //Se o campo InPagamentoLiquido tiver o valor "B", então flRecebimentoConta terá o valor "S", caso contrário terá o valor "N".
                        item.FlRecebimentoConta = item.InPagamentoLiquido.ToUpper() == "B";
                        //Se o campo InPagamentoLiquido tiver o valor "D", então flRecebimentoEspecie terá o valor "S", caso contrário terá o valor "N".
                        item.FlRecebimentoEspecie = item.InPagamentoLiquido.ToUpper() == "D";
                        //Se o campo InPagamentoLiquido tiver o valor "C", então flRecebimentoCheque terá o valor "S", caso contrário terá o valor "N".
                        item.FlRecebimentoCheque = item.InPagamentoLiquido.ToUpper() == "C";
                        //Passo 3
                        //Verificar dados bancários. Primeiro procurar do funcionário, depois da matrícula
                        if (item.DsAgencia != null)
                        {
                            // Header (FFH0) bank values are trimmed and stripped of dots, and
                            // nulls become empty strings. This lets the emptiness test further
                            // down treat missing and blank values the same way. Example: an agency
                            // ' 1.234 ' becomes '1234'.
                            item.DsAgencia = item.DsAgencia.Trim().Replace(".", "");
                        }
                        else
                        {
                            item.DsAgencia = string.Empty;
                        }

                        if (item.DsConta != null)
                        {
                            item.DsConta = item.DsConta.Trim().Replace(".", "");
                        }
                        else
                        {
                            item.DsConta = string.Empty;
                        }

                        if (item.DigitoContaCorrente != null)
                        {
                            item.DigitoContaCorrente = item.DigitoContaCorrente.Trim().Replace(".", "");
                        }
                        else
                        {
                            item.DigitoContaCorrente = string.Empty;
                        }

                        // The employee record's own bank fields get the same cleaning. They are
                        // used only when the header has no account.
                        if (item.DsAgenciaFuncionario != null)
                        {
                            item.DsAgenciaFuncionario = item.DsAgenciaFuncionario.Trim().Replace(".", "");
                        }
                        else
                        {
                            item.DsAgenciaFuncionario = string.Empty;
                        }

                        if (item.DsContaFuncionario != null)
                        {
                            item.DsContaFuncionario = item.DsContaFuncionario.Trim().Replace(".", "");
                        }
                        else
                        {
                            item.DsContaFuncionario = string.Empty;
                        }

                        if (item.DigitoContaCorrenteFuncionario != null)
                        {
                            item.DigitoContaCorrenteFuncionario = item.DigitoContaCorrenteFuncionario.Trim().Replace(".", "");
                        }
                        else
                        {
                            item.DigitoContaCorrenteFuncionario = string.Empty;
                        }

                        // Fallback when the header account is empty: the bank, agency and account
                        // all come from the employee record. This replaces the bank and agency
                        // even if the header had them. Example: an empty header account with
                        // employee account '98765' and digit '0' gives DsConta '987650'.
                        if (String.IsNullOrEmpty(item.DsConta))
                        {
                            item.IdBanco = item.IdBancoFuncionario;
                            item.DsAgencia = item.DsAgenciaFuncionario;
                            if (!String.IsNullOrEmpty(item.DigitoContaCorrenteFuncionario))
                            {
                                // The employee check digit is appended directly, with no
                                // separator, in the same way as the header digit below.
                                item.DsConta = item.DsContaFuncionario + item.DigitoContaCorrenteFuncionario;
                            }
                            else
                            {
                                item.DsConta = item.DsContaFuncionario;
                            }
                        }
                        else
                        {
                            // When a header account is present, its check digit is appended with
                            // no separator. Example: '12.345' with digit '6' becomes '12345' after
                            // cleaning and then '123456'.
                            if (!String.IsNullOrEmpty(item.DigitoContaCorrente))
                            {
                                item.DsConta = item.DsConta + item.DigitoContaCorrente;
                            }
                        }

                        // Starts from _Nenhum so that the last branch of the chain below can tell
                        // that no earlier rule matched.
                        item.IdTipoIngresso = TipoDeIngresso._Nenhum;

                        //Passo 4
                        //Se DtReintegracao <> 0 => idTipoIngresso = 7
                        if (item.DtReintegracao != DateTime.MinValue)
                        {
                            // The rules are checked in a fixed priority and the first match wins.
                            // A reintegration date beats every other rule, and DateTime.MinValue
                            // is the value this code treats as no date.
                            item.IdTipoIngresso = TipoDeIngresso.Reintegração;
                        }
                        //Senão se TpReabilitacao = “S” ou “T” => idTipoIngresso = 8
                        else if (item.TpReabilitacao.ToUpper() != "N")
                        {
                            // The comparison upper-cases the code, so 'n' also counts as no
                            // rehabilitation. Any other code selects Readaptacao.
                            item.IdTipoIngresso = TipoDeIngresso.Readaptacao;
                        }
                        //Senão
                        else
                        {
                            //Se DtAdmissao < 01/01/1988 => idTipoIngresso = 5  
                            if (item.DtAdmissao.Year < 1988)
                            {
                                // Only the year is compared, and this test comes before the
                                // temporary-contract test. So an admission year below 1988
                                // combined with a contract end date is classified as pre-1988, not
                                // as temporary.
                                item.IdTipoIngresso = TipoDeIngresso.ContratoAnteriorCF88;
                            }
                            //Senão se DtFimContrato <> 0 => idTipoIngresso = 4  
                            else if (item.DtFimContrato != DateTime.MinValue)
                            {
                                // A DtFimContrato other than DateTime.MinValue, read straight from
                                // Funcionario, marks a temporary contract.
                                item.IdTipoIngresso = TipoDeIngresso.ContratoTemporario;
                            }
                            //Senão se InComissionado = 1 => idTipoIngresso = 3 
                            else if (item.InComissionado == 1)
                            {
                                // InComissionado comes from TIPOCARGO through a LEFT JOIN on the
                                // position type. Only the value 1 selects the
                                // commissioned-appointment ingress.
                                item.IdTipoIngresso = TipoDeIngresso.NomeacaoParaCargoEmComissaoDeServidorSemVinculo;
                            }
                            //Senão se IN_RECEPCAO = 1 => idTipoIngresso = 6 
                            else if (item.EhRecepcao == true)
                            {
                                // EhRecepcao is true when HistoricoCedencia has a reception entry
                                // (inCedido = 1) that overlaps the period. A missing end date is
                                // treated as the year 2999, so an open entry still counts.
                                item.IdTipoIngresso = TipoDeIngresso.Recepcao;
                            }
                            //Senão se IdCargoEletivo = 13 => idTipoIngresso = 9 
                            else if (item.IdCargoEletivo == 13)
                            {
                                // IdCargoEletivo comes from TCPR_CARGO for the position in the
                                // start-date header.
                                item.IdTipoIngresso = TipoDeIngresso.MandatoEletivo;
                            }
                            //Senão se EhConcursado ou tem concurso => idTipoIngresso = 1  
                            else if (EhConcursoPublico(item) == true)
                            {
                                // A matching concurso row decides the answer. The employee's own
                                // concurso flag counts only when no such row exists.
                                item.IdTipoIngresso = TipoDeIngresso.ConcursoPublico;
                            }
                            //Senão se tem testeselecaticorio => idTipoIngresso = 2 
                            else if (EhTesteSeletivo(item) == true)
                            {
                                // Reached only when the ingress was not a public concurso. A
                                // concurso row of type 1 selects a selection test. Without a
                                // concurso row, an explicit 'N' concurso flag also selects it.
                                item.IdTipoIngresso = TipoDeIngresso.TesteSeletivo;
                            }
                            //Senão se idTipoIngresso = Nenhum (0) => idTipoIngresso = 5  
                            else if (item.IdTipoIngresso == TipoDeIngresso._Nenhum)
                            {
                                // IdTipoIngresso still holds the _Nenhum set before the chain, so
                                // this branch assigns whenever nothing earlier matched. The result
                                // is discarded later for anyone who is not active.
                                item.IdTipoIngresso = TipoDeIngresso.IngressoCargoOuEmpregoSemProcessoSeletivo;
                            }
                        }

                        //Passo 5
                        //Verificar idTipoSituacaoServidor. Se Pensionista, preencher os campos seguintes:
                        // nrCPFServidorOrigemPensão com CdMatricula da FichaFinanceira e o SqContrato da ficha financeira
                        // nrMatriculaServidorOrigemPensão com CdMatriculaTitular da FichaFinanceira + sqContratoTitular
                        item.NrMatriculaServidorOrigemPensao = ObterMatricula(item.CdMatriculaTitular, item.SqContratoTitular);

                        #region - Código e descrição da função -
                        // Se houver função, usar o código da função; senão, usar o código do CARGO (Cargo.cdCargo).
                        // Se CdControleFuncao = 0 e o tipo de situação for Inativo, colocar CdControleFuncao = int.MaxValue e a descrição de "Cargo/Emprego Desconhecido"
                        if (!string.IsNullOrEmpty(item.CdFuncao))
                        {
                            // A function code, when present, replaces the position code. int.Parse
                            // throws a FormatException if the trimmed text is not a whole number,
                            // and that ends the whole BuscarDados call.
                            item.CdControleFuncao = int.Parse(item.CdFuncao.Trim());
                        }
                        else
                        {
                            // There is no function for this header, so the position code from
                            // CARGO is used instead.
                            item.CdControleFuncao = item.CdCargo;
                        }
                        if (!string.IsNullOrEmpty(item.NmFuncao))
                        {
                            // The function name falls back to the position name in the same way.
                            // It ends as an empty string when both are missing.
                            item.NmFuncao = item.NmFuncao.Trim();
                        }
                        else
                        {
                            item.NmFuncao = string.IsNullOrEmpty(item.NmCargo) ? "" : item.NmCargo.Trim();
                        }

                        if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Inativo)
                        {
                            if (item.CdControleFuncao == 0)
                            {
                                // An inactive servant with neither a function code nor a position
                                // code gets int.MaxValue as a marker code and the description of
                                // Cargo_EmpregoDesconhecido. That marker is what the last block of
                                // the loop checks.
                                item.CdControleFuncao = int.MaxValue;
                                item.NmFuncao = Dominio.Enums.ObterDescricaoEnum(CodigoFuncaoEspecial.Cargo_EmpregoDesconhecido);
                            }
                        }

                        #endregion
                        // Bank details are kept only for payment into an account ('B'). For cash
                        // or cheque, the bank is reset to Banco._Nenhum and the agency and account
                        // are emptied. This happens after the fallback above, so it also clears
                        // values copied from the employee record.
                        if (!item.FlRecebimentoConta)
                        {
                            item.IdBanco = Banco._Nenhum;
                            item.DsAgencia = string.Empty;
                            item.DsConta = string.Empty;
                        }

                        if (item.IdTipoSituacaoServidor != TipoDeSituacaoServidor.Pensionista)
                        {
                            // The origin-pension CPF and registration apply only to pensioners, so
                            // they are emptied for every other situation, including Nenhum.
                            item.NrCpfServidorOrigemPensao = string.Empty;
                            item.NrMatriculaServidorOrigemPensao = string.Empty;
                        }

                        if (item.IdTipoSituacaoServidor != TipoDeSituacaoServidor.Ativo)
                        {
                            // Anyone not active, including the Nenhum situation, loses the
                            // admission date, admission process, ingress type and PIS. As a
                            // result, the ingress classification above survives only for active
                            // servants.
                            item.DtAdmissao = DateTime.MinValue;
                            item.NrProcessoAdmissao = 0;
                            item.IdTipoIngresso = TipoDeIngresso._Nenhum;
                            item.NrPISPASEP = string.Empty;
                        }

                        if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Pensionista)
                        {
                            // Pensioners are exported with no function code, no function name and
                            // no originating entity, whatever was derived for them above.
                            item.CdControleFuncao = 0;
                            item.IdEntidadeOrigemInativo = 0;
                            item.NmFuncao = string.Empty;
                        }

                        if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Inativo)
                        {
                            // Only inactive servants who received the unknown-position marker lose
                            // their originating entity. Other inactive servants keep the value
                            // read from TCPR_EntidadeExterna.
                            if (item.CdControleFuncao == int.MaxValue)
                            {
                                item.IdEntidadeOrigemInativo = 0;
                            }
                        }
                    }
            }
            // Returns every row that was read, including those skipped by the cdFuncaoEspecial
            // test, in the order set by the SQL ORDER BY.
            return lstRetorno;
        }
        #endregion

        #region - Metodo(s) auxiliar(es) -
        /// <summary>
        /// Decides whether the ingress was by public concurso. CdTipoConcurso is -1 when no
        /// CONC_CONCURSOFUNCIONARIO row matched, because of the SQL COALESCE. An existing row
        /// always takes precedence: type 0 gives true and any other type gives false. Only when
        /// there is no row does the employee's concurso flag count, where 'S' in the source was
        /// read as true. Example: type 1 gives false even when the flag is true.
        /// </summary>
        private bool EhConcursoPublico(ServidorDominio item)
        {
            bool ehConcurso = false;
            if (item.CdTipoConcurso > -1)
            {
                if (item.CdTipoConcurso == 0)
                {
                    ehConcurso = true;
                }
            }
            else if (item.EhConcursado == true)
            {
                ehConcurso = true;
            }
            return ehConcurso;
        }

        /// <summary>
        /// Counterpart of EhConcursoPublico for selection tests, and it is called only after that
        /// check returned false. With a concurso row, only type 1 gives true. Without one, an
        /// employee flag read as false ('N' in the source) gives true.
        /// </summary>
        private bool EhTesteSeletivo(ServidorDominio item)
        {
            bool ehTesteSeletivo = false;

            if (item.CdTipoConcurso > -1)
            {
                if (item.CdTipoConcurso == 1)
                {
                    ehTesteSeletivo = true;
                }
            }
            else if (item.EhConcursado == false)
            {
                ehTesteSeletivo = true;
            }

            return ehTesteSeletivo;
        }

        /// <summary>
        /// Builds the printed registration number: the code padded to seven digits, then the
        /// contract padded to two, with the leading zeros removed at the end. Example: 1234 and 1
        /// give '0001234' + '01' = '000123401', returned as '123401'. A zero or negative value on
        /// either side gives an empty string. A code longer than seven digits is not cut, because
        /// the format only pads.
        /// </summary>
        private string ObterMatricula(int cdMatricula, int sqContrato)
        {
            string retorno = string.Empty;
            if (cdMatricula > 0 && sqContrato > 0)
            {
                var strCdMatricula = cdMatricula.ToString("0000000");
                var strSqContrato = sqContrato.ToString("00");    
                retorno = strCdMatricula + strSqContrato;
                // Zeros are trimmed only after joining the parts, so the contract's own leading
                // zero stays whenever the code is not zero. Example: 5 and 3 give '0000005' +
                // '03', which becomes '503'.
                retorno = retorno.TrimStart(new char[] { '0' });
            }
            else
            {
                return string.Empty;
            }
            return retorno;
        }
        #endregion
    }
}
