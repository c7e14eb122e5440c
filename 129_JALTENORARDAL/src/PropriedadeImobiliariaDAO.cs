/*
 * Builds one T-SQL batch that finds, for a date window and a cadastro type, the contributors to
 * report as owners or co-owners of properties, and runs it through the shared Database instance.
 * Each section of the batch inserts rows into a table variable. There is an optional full load of
 * qualifying properties, then rows driven by owner inclusion and exclusion logs, by logged changes
 * to the ownership and condition fields, and by logged new registrations. Each of these is taken
 * once from CADASTRO (main owner) and once from PROPRIETARIOCADASTRO (co-owners). A closing SELECT
 * groups the rows so each property, contributor and condition value appears once with its latest
 * date. Dates, type codes and SQL fragments from the boletim helpers are written into the text
 * with string formatting.
 */
using JALTENOR.AR.DAL.DTOs;
using JALTENOR.AR.Dominio;
using Torravo.AdmDados;
using Torravo.AdmDados.Common;
using System;
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.DAL
{
    /// <summary>
    /// Classe que implementa as operações de Propriedade Imobiliária
    /// </summary>
    public class PropriedadeImobiliariaDAO
    {
        /// <summary>
        /// Obtém a lista de propriedades imobiliárias
        /// </summary>
        /// <returns>Coleção de Propriedades Imobiliárias</returns>
        public IEnumerable<PropriedadeImobiliariaDTO> ObterPropriedadeImobiliaria(DateTime pDataInicial, DateTime pDataFinal, DAL.DTOs.CampoBoletim pCBTpCondicaoAR,  
                                                                IEnumerable<ParametroSistema> parametroSistema,
                                                                short ptipoCadastro)
        {
            //Um contribuinte DEIXE de ser proprietário de um imóvel: data da alteração = data da exclusão (tabela LogProprietarioCadastro, campo dsOperacao) - Enviar proprietário                                                        
            //Um contribuinte DEIXE de ser proprietário de um imóvel: data da alteração = data da exclusão (tabela LogProprietarioCadastro, campo dsOperacao) - Enviar co-proprietário
            //= Enviar Dados da Propriedade(Proprietário) - Um contribuinte PASSE a ser proprietário de um imóvel: data da alteração = data da inclusão (tabela 'LogProprietarioCadastro, campo dsOperacao)
            //= Enviar Dados da Propriedade(Co-Proprietário) - Um contribuinte PASSE a ser proprietário de um imóvel: data da alteração = data da inclusão (tabela LogProprietarioCadastro, campo dsOperacao)
            //= Enviar Dados da Propriedade(Proprietário) - Um contribuinte PASSE a ser proprietário de um imóvel, alteração CONDIÇÃO do imóvel: data da alteração = data da alteração na condição (tabela 'LogCadastro, campos dtalteracao, hrAlteracao)
            //= Enviar Dados da Propriedade(Co-Proprietário) - Um contribuinte PASSE a ser proprietário de um imóvel, alteração CONDIÇÃO do imóvel: data da alteração = data da alteração na condição (tabela 'LogCadastro, campos dtalteracao, hrAlteracao)
            //= Enviar Dados da Propriedade(Proprietário) - Um contribuinte PASSE a ser proprietário de um imóvel, NOVO CADASTRO: data da alteração = data da inclusão de um novo cadastro (logCadastro, inscricoes que nao exitem na tabela CadastroPC; - usar campo nrCampoBoletim = 0 # na tabela LogCadastro == novo cadastro; ver registro dsConteudoAtual, testar primeiros 8 caracteres para ver se é "Inclusão")
            //= Enviar Dados da Propriedade(Co-Proprietário) - Um contribuinte PASSE a ser proprietário de um imóvel, NOVO CADASTRO: data da alteração = data da inclusão de um novo cadastro (logCadastro, inscricoes que nao exitem na tabela CadastroPC; - usar campo nrCampoBoletim = 0 # na tabela LogCadastro == novo cadastro; ver registro dsConteudoAtual, testar primeiros 8 caracteres para ver se é "Inclusão")
            //O cadastro está ativo, situação 1 - Ativo, 4 - Provisório, 7 - Protocolo, 9 - Parcela Futura, 10 - Isento de pagamento, 11 - Em Cálculo

            //A - O cadastro está inativo, mas existe débito no período pesquisado, DebitoSitucaoEm(histórico) e Debito(correntes)

            string sFiltro = string.Empty;


            DateTime dtInicial = pDataInicial;
            // A start date in January 2020 is replaced by 1 January 1920, so the log queries below
            // reach back over all logged history. Example: pDataInicial 2020-01-15 gives
            // @dataInicial 1920-01-01, while the end bound keeps the caller's value.
            if (dtInicial.Month == 1 && dtInicial.Year == 2020)
                dtInicial = new DateTime(1920, 1, 1);


            // Moves the end bound to the last second of the same day, so BETWEEN @dataInicial AND
            // @dataFinal covers the whole final day: 2020-03-31 00:00:00 becomes 2020-03-31
            // 23:59:59. This relies on pDataFinal having no time of day; 2020-03-31 10:00 would
            // become 2020-04-01 09:59:59.
            DateTime dtFinal = pDataFinal.AddHours(23).AddMinutes(59).AddSeconds(59);

            // The returned string is written into every INSERT's select list as
            // TipoCondicaoContribuinte, so it has to be a SQL expression that is valid in each of
            // those FROM clauses. pCBTpCondicaoAR.Codigo is used separately below as a boletim
            // field number.
            var sCampoBoletimTipoCondicaoAR = CampoBoletimHelper.CampoBoletim2SQL(pCBTpCondicaoAR);
            var _campoBoletimDAO = new CampoBoletimDAO();
            // sEnviaCadastro is used only in the full-load block, where it is compared with 'S' to
            // decide which properties enter.
            string sEnviaCadastro = _campoBoletimDAO.ObterCampoBoletimDeAcordoComParametros(parametroSistema, "EnviaCadastro", false, ptipoCadastro);

            // Every section of the batch writes into this table variable, which exists only for
            // this batch, and only the final SELECT reads it. DataAlteracao is declared as date,
            // so the time part of each inserted value is dropped, including the dtalteracao +
            // hralteracao sums. Two changes on the same day therefore tie in the final max(). ID
            // and ChaveInscricao are filled but never returned.
            sFiltro = @"
                    DECLARE @tablePropriedade as 
			                    Table(ID int identity(1,1),
                                      CodTipoCadastro smallint, 
				                      CodigoChaveInscricao bigint,
                                      ChaveInscricao varchar(40),
				                      CodigoContribuinte bigint,
				                      DataAlteracao date,
				                      TipoCondicaoContribuinte tinyint)
			      	  
";

            // @dataInicial is written with the date only, so any time in dtInicial is lost, while
            // @dataFinal keeps the 23:59:59 set above. This statement ends with ';', which each
            // WITH clause below needs from the statement before it.
            sFiltro = sFiltro + @"
                    DECLARE @dataInicial DateTime = '" + dtInicial.ToString("yyyy-MM-dd") + @"';
                    DECLARE @dataFinal DateTime = '" + dtFinal.ToString("yyyy-MM-dd HH:mm:ss") + @"';";

            // The full-load block is added only for a January start; a January 2020 start has
            // already been moved to 1920, so it runs for a January 2020 or January 1920 input. It
            // inserts properties of the type whose flag expression equals 'S' and that have a
            // contributor code or a CPF/CNPJ. A property qualifies when its situation is one of
            // the listed ones or, otherwise, when it has a historical debt or a current debt
            // launched in the window. The CROSS APPLY matches contributors by code or by a
            // positive CPF/CNPJ, so one property can yield several contributor rows.
            if (dtInicial.Month == 1 && (dtInicial.Year == 2020 || dtInicial.Year == 1920))
            {
                // Every row here gets the fixed date 2020-01-01, because the time is lost in the
                // date column, so any later logged change for the same property and contributor
                // wins in the final max(). The current-debt range uses pDataInicial rather than
                // dtInicial, and only the date part of dtFinal, so its upper bound is midnight of
                // the final day. Historical debts in TB_DebitoSituacaoEm are matched without any
                // date.
                sFiltro = sFiltro + string.Format(@" INSERT INTO @tablePropriedade
                          SELECT 
                          Cadastro.cdTipoCadastro as CodTipoCadastro,
	                      Cadastro.nrCadastro as CodigoChaveInscricao,
	                      coalesce(ch.cdChaveInscri, '') ChaveInscricao,
	                      co.cdContribuinte as CodigoContribuinte,
	                      '2020-01-01 01:01:01.000' as DataAlteracao,
                          {0} as TipoCondicaoContribuinte
                     
                     FROM CADASTRO  INNER JOIN Variavel{1}
                        ON Variavel{2}.cdTipoCadastro  = cadastro.cdTipoCadastro
                        AND Variavel{3}.nrCadastro = cadastro.nrCadastro
                     LEFT JOIN CHAVEINSCRICAO ch on ch.cdTipoCadastro =  cadastro.cdTipoCadastro and ch.nrCadastro =  cadastro.nrCadastro
					 CROSS APPLY
					 ( SELECT cdcontribuinte  FROM CONTRIBUINTE co WHERE  co.cdContribuinte =  cadastro.cdContribuinte 
					   OR (co.nrcgccpf> 0 and co.nrCgcCpf =  cadastro.nrCgcCpf)) CO
                    WHERE  CADASTRO.cdTipoCadastro = {4}
                        AND {5} = 'S' 
                        AND (CADASTRO.cdContribuinte > 0 or CADASTRO.nrCgcCpf>0)
                        AND(cadastro.inSituacao IN (1, 4, 7, 9, 10, 11)
			                 OR (cadastro.inSituacao NOT IN (1, 4, 7, 9, 10, 11) 
                        AND EXISTS ( 
                                   SELECT TOP 1 1 FROM TB_DebitoSituacaoEm D 
                                   WHERE cadastro.cdTipoCadastro = d.cdTipoCadastro 
                                   AND CADASTRO.nrCadastro = d.nrCadastro 
                                   UNION 
                                   SELECT TOP 1 1 FROM Debito D 
                                   WHERE cadastro.cdTipoCadastro = d.cdTipoCadastro 
                                   AND CADASTRO.nrCadastro = d.nrCadastro 
                                   AND d.dtLancamento between '{6}' and '{7}')));",
                 sCampoBoletimTipoCondicaoAR,
                 ptipoCadastro,
                 ptipoCadastro,
                 ptipoCadastro,
                 ptipoCadastro,
                 sEnviaCadastro,
                 pDataInicial.ToString("yyyy-MM-dd"),
                 dtFinal.ToString("yyyy-MM-dd"));
            }

            // Eight INSERT sections follow in pairs: the first of each pair takes the main owner
            // from CADASTRO, the second every co-owner row from PROPRIETARIOCADASTRO. Placeholders
            // run from {0} to {23} across the whole string, and the arguments must stay in that
            // order. Even slots up to {8} hold the condition expression and odd slots the type
            // code; {9} to {19} then mix the type code and pCBTpCondicaoAR.Codigo. A new section
            // needs new indices at the end. An index past the argument count throws
            // FormatException, and an argument out of order puts the wrong value into the SQL.
            sFiltro = sFiltro + string.Format(@"
                    --Um contribuinte DEIXE de ser co-proprietário de um imóvel - Enviar proprietário

                    WITH logProp (cdTipoCadastro, nrCadastro, dtAlteracao)  
                    AS  
                    ( 
	                    select cdTipoCadastro, nrCadastro, dtAlteracao
                        from LogProprietarioCadastro _logC
	                    where _logC.dsOperacao = 'Exclusão'
		                    and _logC.dtAlteracao BETWEEN @dataInicial AND @dataFinal
		                    and Not Exists(select top 1 1
					                    from LogProprietarioCadastro __logC
					                    where __logC.cdTipoCadastro = _logC.cdTipoCadastro
					                    and __logC.nrCadastro = _logC.nrCadastro
					                    and __logC.cdContribuinte = _logC.cdContribuinte
					                    and __logC.dtAlteracao > _logC.dtAlteracao and __logC.dtAlteracao <= @dataFinal)
                    )  	

                    insert into @tablePropriedade
                    select 
                          Cadastro.cdTipoCadastro as CodTipoCadastro,
	                      Cadastro.nrCadastro as CodigoChaveInscricao,
	                      coalesce(ch.cdChaveInscri, '') ChaveInscricao,
	                      co.cdContribuinte as CodigoContribuinte,
	                      (select max(dtAlteracao) from logProp _logC where _logC.cdTipoCadastro =  cadastro.cdTipoCadastro and _logC.nrCadastro =  cadastro.nrCadastro) DataAlteracao,
                          {0} as TipoCondicaoContribuinte
                     FROM CADASTRO cadastro 
                     JOIN CONTRIBUINTE co on co.cdContribuinte =  cadastro.cdContribuinte
                     LEFT JOIN CHAVEINSCRICAO ch on ch.cdTipoCadastro =  cadastro.cdTipoCadastro and ch.nrCadastro =  cadastro.nrCadastro
                    where  cadastro.cdTipoCadastro = {1}
                      and Exists(select top 1 1 
                                   from logProp _logC
			                      where _logC.cdTipoCadastro =  cadastro.cdTipoCadastro and _logC.nrCadastro =  cadastro.nrCadastro);


                    --Um contribuinte DEIXE de ser co-pproprietário de um imóvel - Enviar co-proprietário
                    WITH logProp (cdTipoCadastro, nrCadastro, dtAlteracao)  
                    AS  
                    ( 
	                    select cdTipoCadastro, nrCadastro, dtAlteracao
                        from LogProprietarioCadastro _logC
	                    where _logC.dsOperacao = 'Exclusão'
		                    and _logC.dtAlteracao BETWEEN @dataInicial AND @dataFinal
		                    and Not Exists(select top 1 1
					                    from LogProprietarioCadastro __logC
					                    where __logC.cdTipoCadastro = _logC.cdTipoCadastro
					                    and __logC.nrCadastro = _logC.nrCadastro
					                    and __logC.cdContribuinte = _logC.cdContribuinte
					                    and __logC.dtAlteracao > _logC.dtAlteracao and __logC.dtAlteracao <= @dataFinal)
                    )  	

                    insert into @tablePropriedade
                    select 
                          Cadastro.cdTipoCadastro as CodTipoCadastro,
	                      Cadastro.nrCadastro as CodigoChaveInscricao,
	                      coalesce(ch.cdChaveInscri, '') ChaveInscricao,
	                      co.cdContribuinte as CodigoContribuinte,
	                      (select max(dtAlteracao) from logProp _logC where _logC.cdTipoCadastro =  cadastro.cdTipoCadastro and _logC.nrCadastro =  cadastro.nrCadastro) DataAlteracao,
                          {2} as TipoCondicaoContribuinte
                     from PROPRIETARIOCADASTRO  cadastro
                     JOIN CONTRIBUINTE co on co.cdContribuinte =  cadastro.cdContribuinte
                     LEFT JOIN CHAVEINSCRICAO ch on ch.cdTipoCadastro =  cadastro.cdTipoCadastro and ch.nrCadastro =  cadastro.nrCadastro
                    where  cadastro.cdTipoCadastro = {3}
                      and Exists(select top 1 1 
                                   from logProp _logC
			                      where _logC.cdTipoCadastro =  cadastro.cdTipoCadastro and _logC.nrCadastro =  cadastro.nrCadastro);



                    -- Um contribuinte PASSE a ser co-proprietário de um imóvel - Enviar Proprietários

                    WITH logProp (cdTipoCadastro, nrCadastro, dtAlteracao)  
                    AS  
                    ( 
	                    select cdTipoCadastro, nrCadastro, dtAlteracao
                        from LogProprietarioCadastro _logC
	                    where _logC.dsOperacao = 'Inclusão'
		                    and _logC.dtAlteracao BETWEEN @dataInicial AND @dataFinal
		                    and Not Exists(select top 1 1
					                    from LogProprietarioCadastro __logC
					                    where __logC.cdTipoCadastro = _logC.cdTipoCadastro
					                    and __logC.nrCadastro = _logC.nrCadastro
					                    and __logC.cdContribuinte = _logC.cdContribuinte
					                    and __logC.dtAlteracao > _logC.dtAlteracao and __logC.dtAlteracao <= @dataFinal)
                    )  

                    insert into @tablePropriedade
                    select 
                          Cadastro.cdTipoCadastro as CodTipoCadastro,
	                      Cadastro.nrCadastro as CodigoChaveInscricao,
	                      coalesce(ch.cdChaveInscri, '') ChaveInscricao,
	                      co.cdContribuinte as CodigoContribuinte,
	                      (select max(dtAlteracao) from logProp _logC where _logC.cdTipoCadastro =  cadastro.cdTipoCadastro and _logC.nrCadastro =  cadastro.nrCadastro) DataAlteracao,
                          {4} as TipoCondicaoContribuinte
                     from CADASTRO  cadastro
                     JOIN CONTRIBUINTE co on co.cdContribuinte =  cadastro.cdContribuinte
                     LEFT JOIN CHAVEINSCRICAO ch on ch.cdTipoCadastro =  cadastro.cdTipoCadastro and ch.nrCadastro =  cadastro.nrCadastro
                    where  cadastro.cdTipoCadastro = {5}
                      and Exists(select top 1 1 
                                   from logProp _logC
			                      where _logC.cdTipoCadastro =  cadastro.cdTipoCadastro and _logC.nrCadastro =  cadastro.nrCadastro);


                    -- Um contribuinte PASSE a ser co-proprietário de um imóvel - Enviar Co-Proprietários

                    WITH logProp (cdTipoCadastro, nrCadastro, dtAlteracao)  
                    AS  
                    ( 
	                    select cdTipoCadastro, nrCadastro, dtAlteracao
                        from LogProprietarioCadastro _logC
	                    where _logC.dsOperacao = 'Inclusão'
		                    and _logC.dtAlteracao BETWEEN @dataInicial AND @dataFinal
		                    and Not Exists(select top 1 1
					                    from LogProprietarioCadastro __logC
					                    where __logC.cdTipoCadastro = _logC.cdTipoCadastro
					                    and __logC.nrCadastro = _logC.nrCadastro
					                    and __logC.cdContribuinte = _logC.cdContribuinte
					                    and __logC.dtAlteracao > _logC.dtAlteracao and __logC.dtAlteracao <= @dataFinal)
                    )  

                    insert into @tablePropriedade
                    select 
                          Cadastro.cdTipoCadastro as CodTipoCadastro,
	                      Cadastro.nrCadastro as CodigoChaveInscricao,
	                      coalesce(ch.cdChaveInscri, '') ChaveInscricao,
	                      co.cdContribuinte as CodigoContribuinte,
	                      (select max(dtAlteracao) from logProp _logC where _logC.cdTipoCadastro =  cadastro.cdTipoCadastro and _logC.nrCadastro =  cadastro.nrCadastro) DataAlteracao,
                          {6} as TipoCondicaoContribuinte
                     from PROPRIETARIOCADASTRO  cadastro
                     JOIN CONTRIBUINTE co on co.cdContribuinte =  cadastro.cdContribuinte
                     LEFT JOIN CHAVEINSCRICAO ch on ch.cdTipoCadastro =  cadastro.cdTipoCadastro and ch.nrCadastro =  cadastro.nrCadastro
                    where  cadastro.cdTipoCadastro = {7}
                      and Exists(select top 1 1 
                                   from logProp _logC
			                      where _logC.cdTipoCadastro =  cadastro.cdTipoCadastro and _logC.nrCadastro =  cadastro.nrCadastro);


                    -- Um contribuinte PASSE a ser proprietário de um imóvel, alteração CONDIÇÃO do imóvel - enviar Proprietários
                    insert into @tablePropriedade
                    select 
                          Cadastro.cdTipoCadastro as CodTipoCadastro,
	                      Cadastro.nrCadastro as CodigoChaveInscricao,
	                      coalesce(ch.cdChaveInscri, '') ChaveInscricao,
	                      co.cdContribuinte as CodigoContribuinte,
	                      logC.dtalteracao + logC.hralteracao as DataAlteracao,
                          {8} as TipoCondicaoContribuinte
                     from LOGCADASTRO logC
                     JOIN CADASTRO cadastro on  cadastro.cdTipoCadastro = logC.cdTipoCadastro and  cadastro.nrCadastro = logC.nrCadastro
                     JOIN CONTRIBUINTE co on co.cdContribuinte =  cadastro.cdContribuinte
                     LEFT JOIN CHAVEINSCRICAO ch on ch.cdTipoCadastro =  cadastro.cdTipoCadastro and ch.nrCadastro =  cadastro.nrCadastro
                    where logC.dtalteracao + logC.hralteracao = (SELECT MAX(_log.dtalteracao + _log.hralteracao)
                                                                  FROM LOGCADASTRO _log
          			                 	 	                     WHERE _log.cdTipoCadastro = logC.cdTipoCadastro
						                                         AND _log.nrCadastro = logC.nrCadastro
						                                         AND _log.nrCampoBoletim in (select nrCampoBoletim from CAMPOBOLETIM where cdTipoCadastro={9} and cdcampofixo=4 union select {10}) -- CPFCNPJ, Condição do Imóvel
						                                         AND _log.dtAlteracao BETWEEN @dataInicial AND @dataFinal)
                      and logC.cdTipoCadastro = {11}
                      and logC.nrCampoBoletim in (select nrCampoBoletim from CAMPOBOLETIM where cdTipoCadastro={12} and cdcampofixo=4 union select {13}) -- CPFCNPJ, Condição do Imóvel
                      and logC.dtAlteracao BETWEEN @dataInicial AND @dataFinal;


                    -- Um contribuinte PASSE a ser proprietário de um imóvel, alteração CONDIÇÃO do imóvel - enviar Co-Proprietários
                    insert into @tablePropriedade
                    select 
                          Cadastro.cdTipoCadastro as CodTipoCadastro,
	                      Cadastro.nrCadastro as CodigoChaveInscricao,
	                      coalesce(ch.cdChaveInscri, '') ChaveInscricao,
	                      co.cdContribuinte as CodigoContribuinte,
	                      logC.dtalteracao + logC.hralteracao as DataAlteracao,
                          {14} as TipoCondicaoContribuinte
                     from LOGCADASTRO logC
                     JOIN PROPRIETARIOCADASTRO cadastro on  cadastro.cdTipoCadastro = logC.cdTipoCadastro and  cadastro.nrCadastro = logC.nrCadastro
                     JOIN CONTRIBUINTE co on co.cdContribuinte =  cadastro.cdContribuinte
                     LEFT JOIN CHAVEINSCRICAO ch on ch.cdTipoCadastro =  cadastro.cdTipoCadastro and ch.nrCadastro =  cadastro.nrCadastro
                    where logC.dtalteracao + logC.hralteracao = (SELECT MAX(_log.dtalteracao + _log.hralteracao)
                                                                  FROM LOGCADASTRO _log
          			                 	 	                     WHERE _log.cdTipoCadastro = logC.cdTipoCadastro
						                                         AND _log.nrCadastro = logC.nrCadastro
						                                         AND _log.nrCampoBoletim in (select nrCampoBoletim from CAMPOBOLETIM where cdTipoCadastro={15} and cdcampofixo=4 union select {16}) -- CPFCNPJ, Condição do Imóvel
						                                         AND _log.dtAlteracao BETWEEN @dataInicial AND @dataFinal)
                      and logC.cdTipoCadastro = {17}
                      and logC.nrCampoBoletim in (select nrCampoBoletim from CAMPOBOLETIM where cdTipoCadastro={18} and cdcampofixo=4 union select {19}) -- CPFCNPJ, Condição do Imóvel
                      and logC.dtAlteracao BETWEEN @dataInicial AND @dataFinal;



                    -- Um contribuinte PASSE a ser proprietário de um imóvel, NOVO CADASTRO - enviar Proprietários
                    insert into @tablePropriedade
                    select 
                          Cadastro.cdTipoCadastro as CodTipoCadastro,
	                      Cadastro.nrCadastro as CodigoChaveInscricao,
	                      coalesce(ch.cdChaveInscri, '') ChaveInscricao,
	                      co.cdContribuinte as CodigoContribuinte,
	                      logC.dtalteracao + logC.hralteracao as DataAlteracao,
                          {20} as TipoCondicaoContribuinte
                     from LOGCADASTRO logC
                     JOIN CADASTRO cadastro on  cadastro.cdTipoCadastro = logC.cdTipoCadastro and  cadastro.nrCadastro = logC.nrCadastro
                     JOIN CONTRIBUINTE co on co.cdContribuinte =  cadastro.cdContribuinte
                     LEFT JOIN CHAVEINSCRICAO ch on ch.cdTipoCadastro =  cadastro.cdTipoCadastro and ch.nrCadastro =  cadastro.nrCadastro
                    where logC.cdTipoCadastro = {21}
                      and logC.nrCampoBoletim = 0 and substring(logc.dsConteudoAtual, 1, 8) = 'Inclusão'
                      and logC.dtAlteracao BETWEEN @dataInicial AND @dataFinal;

                    -- Um contribuinte PASSE a ser proprietário de um imóvel, NOVO CADASTRO - enviar Co-Proprietários
                    insert into @tablePropriedade
                    select 
                          Cadastro.cdTipoCadastro as CodTipoCadastro,
	                      Cadastro.nrCadastro as CodigoChaveInscricao,
	                      coalesce(ch.cdChaveInscri, '') ChaveInscricao,
	                      co.cdContribuinte as CodigoContribuinte,
	                      logC.dtalteracao + logC.hralteracao as DataAlteracao,
                          {22} as TipoCondicaoContribuinte
                     from LOGCADASTRO logC
                     JOIN PROPRIETARIOCADASTRO cadastro on  cadastro.cdTipoCadastro = logC.cdTipoCadastro and  cadastro.nrCadastro = logC.nrCadastro
                     JOIN CONTRIBUINTE co on co.cdContribuinte =  cadastro.cdContribuinte
                     LEFT JOIN CHAVEINSCRICAO ch on ch.cdTipoCadastro =  cadastro.cdTipoCadastro and ch.nrCadastro =  cadastro.nrCadastro
                    where logC.cdTipoCadastro = {23}
                      and logC.nrCampoBoletim = 0 and substring(logc.dsConteudoAtual, 1, 8) = 'Inclusão'
                      and logC.dtAlteracao BETWEEN @dataInicial AND @dataFinal;


                    select CodTipoCadastro,
	                    CodigoChaveInscricao,
	                    CodigoContribuinte,
	                    max(DataAlteracao) DataAlteracao,	
	                    TipoCondicaoContribuinte
                    from @tablePropriedade
                    group by CodTipoCadastro, CodigoChaveInscricao, CodigoContribuinte, TipoCondicaoContribuinte
                    order by 3,1,2;", sCampoBoletimTipoCondicaoAR, ptipoCadastro,
                                      sCampoBoletimTipoCondicaoAR, ptipoCadastro,
                                      sCampoBoletimTipoCondicaoAR, ptipoCadastro,
                                      sCampoBoletimTipoCondicaoAR, ptipoCadastro,
                                      sCampoBoletimTipoCondicaoAR, ptipoCadastro,
                                      pCBTpCondicaoAR.Codigo, ptipoCadastro, ptipoCadastro, pCBTpCondicaoAR.Codigo,
                                      sCampoBoletimTipoCondicaoAR, ptipoCadastro, pCBTpCondicaoAR.Codigo, ptipoCadastro,
                                      ptipoCadastro, pCBTpCondicaoAR.Codigo,
                                      sCampoBoletimTipoCondicaoAR, ptipoCadastro,
                                      sCampoBoletimTipoCondicaoAR, ptipoCadastro);



            // The batch is sent as a single command, and its last SELECT is the only statement
            // that returns rows. Its columns CodTipoCadastro, CodigoChaveInscricao,
            // CodigoContribuinte, DataAlteracao and TipoCondicaoContribuinte are what fills
            // PropriedadeImobiliariaDTO.
            return Database.Instancia().SelecionarDados<PropriedadeImobiliariaDTO>(sFiltro);
        }
    }
}
