/*
 * Reads the calculation type 9 entries of one competência and returns them as FolhaVerbasDominio
 * rows shaped like the regular payroll result. BuscarDados builds a RESUMO query that selects type
 * 9 records and derives the situation code, item control code and 'P'/'N' sign. Five left
 * self-joins on FICHAFINANCEIRA then decide, in the WHERE, which type 9 items survive, depending
 * on their entries under other calculation types. An outer query sums the values per group and
 * adds the type 1 registration. The dates are inlined with string.Format, and the text runs once
 * through Dapper on a new ODBC connection.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;
using System.Text;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Folha
{
    /// <summary>
    /// A stateless implementation of IFolhaVerbaRepositorio; no call depends on an earlier one.
    /// </summary>
    public class FolhaNormalGeral : IFolhaVerbaRepositorio
    {
        /// <summary>
        /// Returns the mapped rows, or an empty list when nothing matches. Database errors and
        /// timeouts reach the caller unchanged.
        /// </summary>
        public List<FolhaVerbasDominio> BuscarDados(IParametrosParana configuracao)
        {
            List<FolhaVerbasDominio> dadosFolha = new List<FolhaVerbasDominio>();

            // Both dates are rendered as yyyy-MM-dd and inlined as {0} and {1}. The start date
            // also has to equal the stored dtCompetencia, because the WHERE compares the two for
            // equality.
            var dtInicial = configuracao.ObjetosParametros.FolhaParametros.DataInicio.ToString("yyyy-MM-dd");
            var dtFim = configuracao.ObjetosParametros.FolhaParametros.DataFim.ToString("yyyy-MM-dd");         

            #region Busca folha para retificação

            StringBuilder sqlFolhaRetificacao = new StringBuilder();
            // The semicolon lets the WITH begin its own statement, which T-SQL requires for a
            // common table expression.
            sqlFolhaRetificacao.AppendLine("; ");
            
            sqlFolhaRetificacao.AppendLine(" WITH RESUMO ");
            sqlFolhaRetificacao.AppendLine(" AS ( ");
            // DISTINCT removes rows that are equal in every selected column, including the
            // duplicates that the five FICHAFINANCEIRA left joins create when they match more than
            // once.
            sqlFolhaRetificacao.AppendLine("	SELECT DISTINCT ( ");
            // This uncorrelated subquery repeats one value on every row and gives NULL when the
            // table is empty.
            sqlFolhaRetificacao.AppendLine("			SELECT TOP 1 TI.idPessoa ");
            sqlFolhaRetificacao.AppendLine("			FROM TCPR2Instalacao AS TI ");
            sqlFolhaRetificacao.AppendLine("			) AS idEntidadeOrigem ");
            sqlFolhaRetificacao.AppendLine("		,P.NrCpf ");
            sqlFolhaRetificacao.AppendLine("		,F.cdMatricula ");
            sqlFolhaRetificacao.AppendLine("		,F.SqContrato ");
            // Contract numbers are padded to two digits; for example, matrícula 1234 with contract
            // 2 gives "123402".
            sqlFolhaRetificacao.AppendLine("     ,CONCAT ( ");
            sqlFolhaRetificacao.AppendLine("         CAST(F.cdMatricula AS VARCHAR(10)), ");
            sqlFolhaRetificacao.AppendLine("         CAST(FORMAT(F.sqContrato, '00') as varchar(10))) AS nrMatricula ");
            // Situation 1 gives 5 when the flag is 1 and 1 otherwise. Situation 2 gives 3.
            // Situation 3 gives 4 when the flag is -1 and 2 otherwise. Other situations give NULL,
            // and a missing TCPR2Cadastro row takes the ELSE branch.
            sqlFolhaRetificacao.AppendLine("		,( ");
            sqlFolhaRetificacao.AppendLine("			CASE  ");
            sqlFolhaRetificacao.AppendLine("				WHEN F.inSituacaoFuncional = 1 ");
            sqlFolhaRetificacao.AppendLine("					THEN CASE  ");
            sqlFolhaRetificacao.AppendLine("							WHEN TCINS.IN_BENEFICIARIO_INDENIZACAO = 1 ");
            sqlFolhaRetificacao.AppendLine("								THEN 5 ");
            sqlFolhaRetificacao.AppendLine("							ELSE 1 ");
            sqlFolhaRetificacao.AppendLine("							END ");
            sqlFolhaRetificacao.AppendLine("				WHEN F.inSituacaoFuncional = 2 ");
            sqlFolhaRetificacao.AppendLine("					THEN 3 ");
            sqlFolhaRetificacao.AppendLine("				WHEN F.inSituacaoFuncional = 3 ");
            sqlFolhaRetificacao.AppendLine("					THEN CASE  ");
            sqlFolhaRetificacao.AppendLine("							WHEN TCINS.IN_BENEFICIARIO_INDENIZACAO = - 1 ");
            sqlFolhaRetificacao.AppendLine("								THEN 4 ");
            sqlFolhaRetificacao.AppendLine("							ELSE 2 ");
            sqlFolhaRetificacao.AppendLine("							END ");
            sqlFolhaRetificacao.AppendLine("				END ");
            sqlFolhaRetificacao.AppendLine("			) AS idTipoSituacaoServidor ");
            // The result is the item code when TCPR_VERBA lists it and 0 when it does not.
            sqlFolhaRetificacao.AppendLine("		,COALESCE(TCVERBA.CD_VERBA_GP, 0) AS cdControleVerba ");
            sqlFolhaRetificacao.AppendLine("		,V.cdVerba ");
            sqlFolhaRetificacao.AppendLine("		,V.DsVerba AS nmVerba ");
            sqlFolhaRetificacao.AppendLine("		,FF.vlMensal AS vlVerba ");
            // For example, a 'P' item flagged 'D' is 'N' and a 'D' item flagged 'C' is 'P'. A NULL
            // inRetificacao, or a category other than 'D', 'P' or 'V', leaves the sign NULL.
            sqlFolhaRetificacao.AppendLine("		,CASE ");
            sqlFolhaRetificacao.AppendLine("			WHEN ( ");
            sqlFolhaRetificacao.AppendLine("					V.TpCategoria = 'D' ");
            sqlFolhaRetificacao.AppendLine("					AND FF.inRetificacao = 'C' ");
            sqlFolhaRetificacao.AppendLine("					) ");
            sqlFolhaRetificacao.AppendLine("				OR ( ");
            sqlFolhaRetificacao.AppendLine("					V.TpCategoria IN ( ");
            sqlFolhaRetificacao.AppendLine("						'P' ");
            sqlFolhaRetificacao.AppendLine("						,'V' ");
            sqlFolhaRetificacao.AppendLine("						) ");
            sqlFolhaRetificacao.AppendLine("					AND FF.inRetificacao <> 'D'");
            sqlFolhaRetificacao.AppendLine("					) ");
            sqlFolhaRetificacao.AppendLine("				THEN 'P' ");
            sqlFolhaRetificacao.AppendLine("			WHEN ( ");
            sqlFolhaRetificacao.AppendLine("					V.TpCategoria IN ( ");
            sqlFolhaRetificacao.AppendLine("						'P' ");
            sqlFolhaRetificacao.AppendLine("						,'V' ");
            sqlFolhaRetificacao.AppendLine("						) ");
            sqlFolhaRetificacao.AppendLine("					AND FF.inRetificacao = 'D' ");
            sqlFolhaRetificacao.AppendLine("					) ");
            sqlFolhaRetificacao.AppendLine("				OR ( ");
            sqlFolhaRetificacao.AppendLine("					V.TpCategoria = 'D' ");
            sqlFolhaRetificacao.AppendLine("					AND FF.inRetificacao <> 'C' ");
            sqlFolhaRetificacao.AppendLine("					) ");
            sqlFolhaRetificacao.AppendLine("				THEN 'N' ");
            sqlFolhaRetificacao.AppendLine("			END AS flOperadorVerba ");
            sqlFolhaRetificacao.AppendLine("	FROM Funcionario AS F ");
            
            sqlFolhaRetificacao.AppendLine("	INNER JOIN Pessoa AS P ON F.CdPessoa = P.CdPessoa ");
            sqlFolhaRetificacao.AppendLine("	INNER JOIN FICHAFINANCEIRA AS FF ON F.cdMatricula = FF.cdMatricula ");
            sqlFolhaRetificacao.AppendLine("		AND F.SqContrato = FF.SqContrato ");
            sqlFolhaRetificacao.AppendLine("	INNER JOIN VERBA AS V ON FF.CdVerba = V.CdVerba ");
            sqlFolhaRetificacao.AppendLine("	LEFT JOIN TCPR_VERBA AS TCVERBA ON TCVERBA.CD_VERBA_GP = V.CdVerba ");
            // Only the header with the highest tpRegistro for each matrícula, contract and
            // competência is joined. Records with no header are excluded.
            sqlFolhaRetificacao.AppendLine("	INNER JOIN FichaFinanceiraHeader AS FFH ON FFH.cdMatricula = FF.cdMatricula ");
            sqlFolhaRetificacao.AppendLine("		AND FFH.sqContrato = FF.sqContrato ");
            sqlFolhaRetificacao.AppendLine("		AND FFH.dtCompetencia = FF.dtCompetencia ");
            sqlFolhaRetificacao.AppendLine("		AND FFH.tpRegistro = ( ");
            sqlFolhaRetificacao.AppendLine("			SELECT MAX(FFH1.tpRegistro) ");
            sqlFolhaRetificacao.AppendLine("			FROM FichaFinanceiraHeader AS FFH1 ");
            sqlFolhaRetificacao.AppendLine("			WHERE FFH1.cdMatricula = FFH.cdMatricula ");
            sqlFolhaRetificacao.AppendLine("				AND FFH1.sqContrato = FFH.sqContrato ");
            sqlFolhaRetificacao.AppendLine("				AND FFH1.dtCompetencia = FFH.dtCompetencia ");
            sqlFolhaRetificacao.AppendLine("			) ");
            sqlFolhaRetificacao.AppendLine("	LEFT JOIN TCPR2Cadastro AS TCINS ON TCINS.cdMatricula = FF.cdMatricula ");
            sqlFolhaRetificacao.AppendLine("		AND TCINS.sqContrato = FF.sqContrato");

            // FF1 looks for the same item in the same competência under calculation types 1, 2, 5
            // or 10. The WHERE keeps a type 9 row only when no such entry exists.
            sqlFolhaRetificacao.AppendLine("	LEFT JOIN FICHAFINANCEIRA FF1 ON FF1.cdMatricula = FF.cdMatricula");
            sqlFolhaRetificacao.AppendLine("		AND FF1.sqContrato = FF.sqContrato");
            sqlFolhaRetificacao.AppendLine("		AND FF1.tpCalculo IN ( ");
            sqlFolhaRetificacao.AppendLine("			1");
            sqlFolhaRetificacao.AppendLine("			,2");
            sqlFolhaRetificacao.AppendLine("			,5");
            sqlFolhaRetificacao.AppendLine("			,10");
            sqlFolhaRetificacao.AppendLine("			)");
            sqlFolhaRetificacao.AppendLine("		AND FF1.dtCompetencia = FF.dtCompetencia");
            sqlFolhaRetificacao.AppendLine("		AND FF1.cdVerba = FF.cdVerba");
            sqlFolhaRetificacao.AppendLine("		AND FF1.sqHabilitacao > 0");

            // FF2 looks for the same item under calculation type 3. When nothing is found, that
            // absence alone is enough to keep the row.
            sqlFolhaRetificacao.AppendLine("	LEFT JOIN FICHAFINANCEIRA FF2 ON FF2.cdMatricula = FF.cdMatricula");
            sqlFolhaRetificacao.AppendLine("		AND FF2.sqContrato = FF.sqContrato");
            sqlFolhaRetificacao.AppendLine("		AND FF2.tpCalculo = 3");
            sqlFolhaRetificacao.AppendLine("		AND FF2.dtCompetencia = FF.dtCompetencia");
            sqlFolhaRetificacao.AppendLine("		AND FF2.cdVerba = FF.cdVerba");
            sqlFolhaRetificacao.AppendLine("		AND FF2.sqHabilitacao > 0");

            // FF3 looks for a type 3 entry of item 1245. When it is present, the row is kept even
            // if FF2 matched.
            sqlFolhaRetificacao.AppendLine("	LEFT JOIN FICHAFINANCEIRA FF3 ON FF3.cdMatricula = FF.cdMatricula");
            sqlFolhaRetificacao.AppendLine("		AND FF3.sqContrato = FF.sqContrato");
            sqlFolhaRetificacao.AppendLine("		AND FF3.tpCalculo = 3");
            sqlFolhaRetificacao.AppendLine("		AND FF3.dtCompetencia = FF.dtCompetencia");
            sqlFolhaRetificacao.AppendLine("		AND FF3.cdVerba = 1245 --Retenção do líquido ");
            sqlFolhaRetificacao.AppendLine("		AND FF3.sqHabilitacao > 0");

            // FF4 matches a type 3 entry whose item is the destination mapped from origin 2200 for
            // the servant's vínculo. It also matches any other type 3 item when the servant has a
            // concession that pays salary in the vacation month and has a payroll or payment date
            // between the two dates.
            sqlFolhaRetificacao.AppendLine(" LEFT JOIN FICHAFINANCEIRA FF4 ON FF4.cdMatricula = FF.cdMatricula");
            sqlFolhaRetificacao.AppendLine("     AND FF4.sqContrato = FF.sqContrato");
            sqlFolhaRetificacao.AppendLine("     AND FF4.tpCalculo = 3");
            sqlFolhaRetificacao.AppendLine("     AND FF4.dtCompetencia = FF.dtCompetencia");
            sqlFolhaRetificacao.AppendLine("     AND FF4.sqHabilitacao > 0");
            // ORDER BY cdVinculoEmpregaticio DESC ranks the servant's own vínculo mapping above
            // the generic row with vínculo 0 whenever the servant's code is greater than 0. When
            // no mapping exists the subquery is NULL and the equality fails.
            sqlFolhaRetificacao.AppendLine("     AND ( FF4.cdVerba = ( SELECT TOP 1 cdVerbaDestino FROM VINCULOEMPREGATICIOVERBA");
            sqlFolhaRetificacao.AppendLine("                         WHERE cdVerbaOrigem = 2200 AND ( cdVinculoEmpregaticio = F.CdVinculoEmpregaticio OR cdVinculoEmpregaticio = 0)");
            sqlFolhaRetificacao.AppendLine("                         ORDER BY cdVinculoEmpregaticio DESC)");
            // This scalar subquery must return at most one row; more than one matching concession
            // makes SQL Server raise an error. When nothing matches it is NULL and this branch
            // fails.
            sqlFolhaRetificacao.AppendLine("           OR (FF4.cdMatricula = (select cdmatricula from PERIODOCONCESSAO");
            sqlFolhaRetificacao.AppendLine("                              where cdmatricula = ff.cdmatricula and sqcontrato = ff.sqcontrato");
            sqlFolhaRetificacao.AppendLine("                              and( DtPgtoFolha between '{0}' and '{1}'");
            sqlFolhaRetificacao.AppendLine("                                   or dtPagamento  between '{0}' and '{1}')");
            sqlFolhaRetificacao.AppendLine("                              and inPgtoSalarioMesFerias = 'S'");
            sqlFolhaRetificacao.AppendLine("                           ) ");
            // When the mapping subquery is NULL, this <> is unknown, so the concession branch
            // cannot match either.
            sqlFolhaRetificacao.AppendLine("                 AND  FF4.cdVerba <> ( SELECT TOP 1 cdVerbaDestino FROM VINCULOEMPREGATICIOVERBA");
            sqlFolhaRetificacao.AppendLine("                             WHERE cdVerbaOrigem = 2200 AND ( cdVinculoEmpregaticio = F.CdVinculoEmpregaticio OR cdVinculoEmpregaticio = 0)");
            sqlFolhaRetificacao.AppendLine("                             ORDER BY cdVinculoEmpregaticio DESC)");
            sqlFolhaRetificacao.AppendLine("              ) ");
            sqlFolhaRetificacao.AppendLine("          ) ");
            // FF5 applies the same two alternatives to type 9 entries. The WHERE requires both FF4
            // and FF5 to match before this route keeps a row.
            sqlFolhaRetificacao.AppendLine(" LEFT JOIN FICHAFINANCEIRA FF5 ON FF5.cdMatricula = FF.cdMatricula");
            sqlFolhaRetificacao.AppendLine("     AND FF5.sqContrato = FF.sqContrato");
            sqlFolhaRetificacao.AppendLine("     AND FF5.tpCalculo = 9");
            sqlFolhaRetificacao.AppendLine("     AND FF5.dtCompetencia = FF.dtCompetencia");
            sqlFolhaRetificacao.AppendLine("     AND FF5.sqHabilitacao > 0");
            sqlFolhaRetificacao.AppendLine("     AND ( FF5.cdVerba = ( SELECT TOP 1 cdVerbaDestino FROM VINCULOEMPREGATICIOVERBA");
            sqlFolhaRetificacao.AppendLine("                             WHERE cdVerbaOrigem = 2200 AND ( cdVinculoEmpregaticio = F.CdVinculoEmpregaticio OR cdVinculoEmpregaticio = 0)");
            sqlFolhaRetificacao.AppendLine("                             ORDER BY cdVinculoEmpregaticio DESC)");
            sqlFolhaRetificacao.AppendLine("           OR (ff5.cdMatricula = (select cdmatricula from PERIODOCONCESSAO");
            sqlFolhaRetificacao.AppendLine("                              where cdmatricula = ff.cdmatricula and sqcontrato = ff.sqcontrato");
            sqlFolhaRetificacao.AppendLine("                              and( DtPgtoFolha between '{0}' and '{1}'");
            sqlFolhaRetificacao.AppendLine("                                   or dtPagamento  between '{0}' and '{1}')");
            sqlFolhaRetificacao.AppendLine("                              and inPgtoSalarioMesFerias = 'S'");
            sqlFolhaRetificacao.AppendLine("                           ) ");
            sqlFolhaRetificacao.AppendLine("                 AND  FF5.cdVerba <> ( SELECT TOP 1 cdVerbaDestino FROM VINCULOEMPREGATICIOVERBA");
            sqlFolhaRetificacao.AppendLine("                             WHERE cdVerbaOrigem = 2200 AND ( cdVinculoEmpregaticio = F.CdVinculoEmpregaticio OR cdVinculoEmpregaticio = 0)");
            sqlFolhaRetificacao.AppendLine("                             ORDER BY cdVinculoEmpregaticio DESC)");
            sqlFolhaRetificacao.AppendLine("              ) ");
            sqlFolhaRetificacao.AppendLine("          ) ");
            // The rescission date, or a far-future default when it is NULL, must be strictly after
            // the end date, and admission must fall on or before the end date.
            sqlFolhaRetificacao.AppendLine("	WHERE COALESCE(F.dtCalcRescisao, '12/31/2999') > '{1}'");
            sqlFolhaRetificacao.AppendLine("		AND F.dtAdmissao <= '{1}'");
            sqlFolhaRetificacao.AppendLine("		AND FF.tpCalculo = 9");
            // This excludes the item mapped from origin 1091 for the servant's vínculo, chosen in
            // the same way as the 2200 lookups. When no mapping exists the subquery is NULL, the
            // comparison is unknown, and every type 9 row of that servant is excluded.
            sqlFolhaRetificacao.AppendLine("     AND FF.CdVerba <> ");
            sqlFolhaRetificacao.AppendLine("     (SELECT TOP 1 cdVerbaDestino ");
            sqlFolhaRetificacao.AppendLine("        FROM VINCULOEMPREGATICIOVERBA ");
            sqlFolhaRetificacao.AppendLine("       WHERE cdVerbaOrigem = 1091 ");
            sqlFolhaRetificacao.AppendLine("         AND (cdVinculoEmpregaticio = F.CdVinculoEmpregaticio ");
            sqlFolhaRetificacao.AppendLine("          OR cdVinculoEmpregaticio = 0 )  ");
            sqlFolhaRetificacao.AppendLine("    ORDER BY cdVinculoEmpregaticio DESC ) ");
            sqlFolhaRetificacao.AppendLine("		AND FF.sqHabilitacao > 0");
            sqlFolhaRetificacao.AppendLine("		AND FF.dtCompetencia = '{0}'");
            sqlFolhaRetificacao.AppendLine("		AND V.TpCategoria <> 'F'");
            // A type 9 item with a type 1, 2, 5 or 10 counterpart is always dropped. Otherwise it
            // is kept when it has no type 3 counterpart, when a type 3 item 1245 entry exists, or
            // when both FF4 and FF5 matched. For example, an item present under types 9 and 3,
            // with no 1245 entry and an FF4 match but no FF5 match, is dropped.
            sqlFolhaRetificacao.AppendLine("		AND FF1.cdMatricula IS NULL");
            sqlFolhaRetificacao.AppendLine("		AND (");
            sqlFolhaRetificacao.AppendLine("			FF2.cdMatricula IS NULL");
            sqlFolhaRetificacao.AppendLine("			OR FF3.cdMatricula IS NOT NULL");
            sqlFolhaRetificacao.AppendLine("			OR (FF4.cdMatricula IS NOT NULL AND FF5.cdMatricula IS NOT NULL)");
            sqlFolhaRetificacao.AppendLine("			)");
            sqlFolhaRetificacao.AppendLine("	)");
            // The outer query groups on every column except the value and sums vlVerba. For
            // example, two distinct rows of 30 and 20 for the same item and sign give 50.
            sqlFolhaRetificacao.AppendLine(" SELECT idEntidadeOrigem");
            sqlFolhaRetificacao.AppendLine("	,nrCpf");
            sqlFolhaRetificacao.AppendLine("	,nrMatricula");
            sqlFolhaRetificacao.AppendLine("	,idTipoSituacaoServidor");
            sqlFolhaRetificacao.AppendLine("	,cdControleVerba");
            sqlFolhaRetificacao.AppendLine("	,cdVerba");
            sqlFolhaRetificacao.AppendLine("	,nmVerba");
            sqlFolhaRetificacao.AppendLine("	,flOperadorVerba");
            sqlFolhaRetificacao.AppendLine("	,cdMatricula");
            sqlFolhaRetificacao.AppendLine("	,SqContrato");
            sqlFolhaRetificacao.AppendLine("	,MATFUNC.MATRICULA AS NovaMatricula");
            sqlFolhaRetificacao.AppendLine("	,SUM(vlVerba) AS vlVerba");
            sqlFolhaRetificacao.AppendLine(" FROM RESUMO");
            // Because this is a left join, NovaMatricula is NULL when the contract has no type 1
            // registration. Several such registrations yield one row each.
            sqlFolhaRetificacao.AppendLine(" LEFT JOIN MATRICULA AS MATFUNC ON MATFUNC.CDMATRICULA_FUNCIONARIO = cdMatricula");
            sqlFolhaRetificacao.AppendLine("	AND MATFUNC.SQCONTRATO_FUNCIONARIO = SqContrato");
            sqlFolhaRetificacao.AppendLine("	AND MATFUNC.ID_TIPO_MATRICULA = 1");
            sqlFolhaRetificacao.AppendLine("GROUP BY idEntidadeOrigem");
            sqlFolhaRetificacao.AppendLine("	        ,nrCpf");
            sqlFolhaRetificacao.AppendLine("	        ,nrMatricula");
            sqlFolhaRetificacao.AppendLine("	        ,idTipoSituacaoServidor");
            sqlFolhaRetificacao.AppendLine("	        ,cdControleVerba");
            sqlFolhaRetificacao.AppendLine("	        ,cdVerba");
            sqlFolhaRetificacao.AppendLine("	        ,nmVerba");
            sqlFolhaRetificacao.AppendLine("	        ,flOperadorVerba");
            sqlFolhaRetificacao.AppendLine("	        ,cdMatricula");
            sqlFolhaRetificacao.AppendLine("	        ,SqContrato");
            sqlFolhaRetificacao.AppendLine("	        ,MATRICULA");
            sqlFolhaRetificacao.AppendLine(" ORDER BY idEntidadeOrigem");
            sqlFolhaRetificacao.AppendLine("	        ,nrCpf");
            sqlFolhaRetificacao.AppendLine("	        ,nrMatricula");
            sqlFolhaRetificacao.AppendLine("	        ,idTipoSituacaoServidor");
            sqlFolhaRetificacao.AppendLine("	        ,cdControleVerba");
            sqlFolhaRetificacao.AppendLine("	        ,nmVerba");
            sqlFolhaRetificacao.AppendLine("	        ,flOperadorVerba");
            sqlFolhaRetificacao.AppendLine("	        ,cdMatricula");
            sqlFolhaRetificacao.AppendLine("	        ,SqContrato");
            sqlFolhaRetificacao.AppendLine("	        ,NovaMatricula");

            // Every {0} and {1} is filled, including those inside the concession subqueries. No
            // text appended before this call may contain any other braces.
            string sqlFolhaUso = string.Format(sqlFolhaRetificacao.ToString(), dtInicial, dtFim);

            using (OdbcConnection conexao = new OdbcConnection(configuracao.ConnectionString))
            {
                // Dapper maps columns to FolhaVerbasDominio properties by name, buffers the whole
                // result and allows 900 seconds before the command times out. The connection is
                // disposed when the using block ends.
                dadosFolha = conexao.Query<FolhaVerbasDominio>(sqlFolhaUso, null, null, true, 900).ToList();
            }        

            return dadosFolha;
            
            #endregion
        }
    }
}
