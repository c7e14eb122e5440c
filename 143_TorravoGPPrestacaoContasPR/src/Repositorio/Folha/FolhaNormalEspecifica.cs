/*
 * Reads one competência of the regular payroll and returns it as FolhaVerbasDominio rows, one per
 * servant contract, payroll item and sign. BuscarDados builds a single SQL text in two stages. An
 * inner RESUMO query joins employee, person, financial-record, item and header tables, and derives
 * the situation code and the 'P'/'N' sign. An outer query sums the values per group and attaches
 * the type 1 registration. The dates are inlined with string.Format, a concession-period join and
 * filter are spliced in when the payroll type parameter is "3", and the text runs once through
 * Dapper on a new ODBC connection.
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
    /// Implements IFolhaVerbaRepositorio for the regular payroll and keeps no state, so each call
    /// to BuscarDados stands on its own.
    /// </summary>
    public class FolhaNormalEspecifica : IFolhaVerbaRepositorio
    {
        /// <summary>
        /// Builds the query text from the parameters, runs it and returns the mapped rows. The list
        /// is empty when nothing matches, and a database error or timeout reaches the caller.
        /// </summary>
        public List<FolhaVerbasDominio> BuscarDados(IParametrosParana configuracao)
        {
            List<FolhaVerbasDominio> dadosFolha = new List<FolhaVerbasDominio>();

            #region Busca folha

            // Both dates are rendered as yyyy-MM-dd text and inlined into the SQL. DataInicio
            // serves both as a lower bound and as the exact competência, so it has to equal the
            // stored dtCompetencia for any record to match.
            var dtInicial = configuracao.ObjetosParametros.FolhaParametros.DataInicio.ToString("yyyy-MM-dd");
            var dtFim = configuracao.ObjetosParametros.FolhaParametros.DataFim.ToString("yyyy-MM-dd");

            // These stay empty unless the payroll type is "3". In that case the AppendLine calls
            // below add only blank lines and the query is unchanged.
            var joinPeriodoConcessao = "";
            var wherePeriodoConcessao = "";

            if (configuracao.ObjetosParametros.FolhaParametros.TipoFolha == "3")
            {
                // The join is per registration and contract, so a servant with several concession
                // periods yields several rows. The DISTINCT below folds them back together when
                // they are identical.
                joinPeriodoConcessao = "\r\n                                                     LEFT JOIN periodoconcessao pc on (ff.cdMatricula = pc.CdMatricula and ff.sqContrato = pc.SqContrato )";

                // Rows of other calculation types pass untouched. A type 3 row is kept only when a
                // joined concession does not pay salary in the vacation month and starts or ends
                // on or after the start date. A type 3 row with no concession has NULL pc columns,
                // so the test is unknown and the row is dropped.
                wherePeriodoConcessao = @" and ( FF.tpCalculo <> 3 or  
                                                        (FF.tpCalculo = 3 and pc.inPgtoSalarioMesFerias <> 'S'
                                                        and (pc.DtInicioConcessao >= '" + dtInicial + "' or  pc.DtFimConcessao >= '" + dtInicial + "') ) )";
            }


            StringBuilder sqlFolhaNormal = new StringBuilder();
            // The leading semicolon ends any earlier statement so that WITH opens a new one, as
            // T-SQL requires before a common table expression.
            sqlFolhaNormal.AppendLine("; ");
            
            sqlFolhaNormal.AppendLine("WITH RESUMO ");
            sqlFolhaNormal.AppendLine("AS ( ");
            // DISTINCT drops rows that are equal in every selected column, including copies
            // produced by the left joins. Because tpCalculo is not selected, the same item with
            // the same value under two calculation types also becomes one row before the outer
            // SUM.
            sqlFolhaNormal.AppendLine("	SELECT DISTINCT ( ");
            // This is an uncorrelated scalar subquery, so one value is repeated on every row. It
            // is NULL when the table has no rows.
            sqlFolhaNormal.AppendLine("			SELECT TOP 1 TI.idPessoa");
            sqlFolhaNormal.AppendLine("			FROM TCPR2Instalacao AS TI");
            sqlFolhaNormal.AppendLine("			) AS idEntidadeOrigem");
            sqlFolhaNormal.AppendLine("		,P.NrCpf");
            sqlFolhaNormal.AppendLine("		,F.cdMatricula");
            sqlFolhaNormal.AppendLine("		,F.SqContrato");
            // Matrícula and a two-digit contract number are concatenated; for example, matrícula
            // 1234 with contract 1 gives "123401".
            sqlFolhaNormal.AppendLine("     ,CONCAT ( ");
            sqlFolhaNormal.AppendLine("         CAST(F.cdMatricula AS VARCHAR(10)), ");
            sqlFolhaNormal.AppendLine("         CAST(FORMAT(F.sqContrato, '00') as varchar(10))) AS nrMatricula ");
            sqlFolhaNormal.AppendLine("		,(");
            // Situation 1 gives 5 when the TCPR2Cadastro flag is 1 and 1 otherwise. Situation 2
            // gives 3. Situation 3 gives 4 when the flag is -1 and 2 otherwise. Any other
            // situation gives NULL. A missing TCPR2Cadastro row leaves the flag NULL, so those
            // cases fall to the ELSE value.
            sqlFolhaNormal.AppendLine("			CASE ");
            sqlFolhaNormal.AppendLine("				WHEN F.inSituacaoFuncional = 1");
            sqlFolhaNormal.AppendLine("					THEN CASE ");
            sqlFolhaNormal.AppendLine("							WHEN TCINS.IN_BENEFICIARIO_INDENIZACAO = 1");
            sqlFolhaNormal.AppendLine("								THEN 5");
            sqlFolhaNormal.AppendLine("							ELSE 1");
            sqlFolhaNormal.AppendLine("							END");
            sqlFolhaNormal.AppendLine("				WHEN F.inSituacaoFuncional = 2");
            sqlFolhaNormal.AppendLine("					THEN 3");
            sqlFolhaNormal.AppendLine("				WHEN F.inSituacaoFuncional = 3");
            sqlFolhaNormal.AppendLine("					THEN CASE ");
            sqlFolhaNormal.AppendLine("							WHEN TCINS.IN_BENEFICIARIO_INDENIZACAO = - 1");
            sqlFolhaNormal.AppendLine("								THEN 4");
            sqlFolhaNormal.AppendLine("							ELSE 2");
            sqlFolhaNormal.AppendLine("							END");
            sqlFolhaNormal.AppendLine("				END");
            sqlFolhaNormal.AppendLine("			) AS idTipoSituacaoServidor");
            // The join matches CD_VERBA_GP to cdVerba, so this is either the item code itself or
            // 0. For example, item 500 listed in TCPR_VERBA gives 500, and an unlisted item gives
            // 0.
            sqlFolhaNormal.AppendLine("		,COALESCE(TCVERBA.CD_VERBA_GP, 0) AS cdControleVerba");
            sqlFolhaNormal.AppendLine("		,V.cdVerba");
            sqlFolhaNormal.AppendLine("		,V.DsVerba AS nmVerba");
            sqlFolhaNormal.AppendLine("		,FF.vlMensal AS vlVerba");
            // A 'D' item flagged 'C', or a 'P'/'V' item not flagged 'D', becomes 'P'. A 'P'/'V'
            // item flagged 'D', or a 'D' item not flagged 'C', becomes 'N'. A NULL inRetificacao,
            // or any other category, makes both tests unknown and the sign NULL.
            sqlFolhaNormal.AppendLine("		,CASE ");
            sqlFolhaNormal.AppendLine("			WHEN (");
            sqlFolhaNormal.AppendLine("					V.TpCategoria = 'D'");
            sqlFolhaNormal.AppendLine("					AND FF.inRetificacao = 'C'");
            sqlFolhaNormal.AppendLine("					)");
            sqlFolhaNormal.AppendLine("				OR (");
            sqlFolhaNormal.AppendLine("					V.TpCategoria IN (");
            sqlFolhaNormal.AppendLine("						'P'");
            sqlFolhaNormal.AppendLine("						,'V'");
            sqlFolhaNormal.AppendLine("						)");
            sqlFolhaNormal.AppendLine("					AND FF.inRetificacao <> 'D'");
            sqlFolhaNormal.AppendLine("					)");
            sqlFolhaNormal.AppendLine("				THEN 'P'");
            sqlFolhaNormal.AppendLine("			WHEN ( ");
            sqlFolhaNormal.AppendLine("					V.TpCategoria IN (");
            sqlFolhaNormal.AppendLine("						'P'");
            sqlFolhaNormal.AppendLine("						,'V'");
            sqlFolhaNormal.AppendLine("						)");
            sqlFolhaNormal.AppendLine("					AND FF.inRetificacao = 'D'");
            sqlFolhaNormal.AppendLine("					)");
            sqlFolhaNormal.AppendLine("				OR (");
            sqlFolhaNormal.AppendLine("					V.TpCategoria = 'D'");
            sqlFolhaNormal.AppendLine("					AND FF.inRetificacao <> 'C'");
            sqlFolhaNormal.AppendLine("					)");
            sqlFolhaNormal.AppendLine("				THEN 'N'");
            sqlFolhaNormal.AppendLine("			END AS flOperadorVerba");
            sqlFolhaNormal.AppendLine("	FROM Funcionario AS F");
            sqlFolhaNormal.AppendLine("	INNER JOIN Pessoa AS P ON F.CdPessoa = P.CdPessoa");
            // Because these are inner joins, a servant without a person row, or a record whose
            // item is absent from VERBA, is left out.
            sqlFolhaNormal.AppendLine("	INNER JOIN FICHAFINANCEIRA AS FF ON F.cdMatricula = FF.cdMatricula");
            sqlFolhaNormal.AppendLine("		AND F.SqContrato = FF.SqContrato");
            sqlFolhaNormal.AppendLine("	INNER JOIN VERBA AS V ON FF.CdVerba = V.CdVerba");
            sqlFolhaNormal.AppendLine("	LEFT JOIN TCPR_VERBA AS TCVERBA ON TCVERBA.CD_VERBA_GP = V.CdVerba");
            // Each record is pinned to the header with the highest tpRegistro for its matrícula,
            // contract and competência. Records with no header at all are dropped.
            sqlFolhaNormal.AppendLine("	INNER JOIN FichaFinanceiraHeader AS FFH ON FFH.cdMatricula = FF.cdMatricula");
            sqlFolhaNormal.AppendLine("		AND FFH.sqContrato = FF.sqContrato");
            sqlFolhaNormal.AppendLine("		AND FFH.dtCompetencia = FF.dtCompetencia");
            sqlFolhaNormal.AppendLine("		AND FFH.tpRegistro = (");
            sqlFolhaNormal.AppendLine("			SELECT MAX(FFH1.tpRegistro)");
            sqlFolhaNormal.AppendLine("			FROM FichaFinanceiraHeader AS FFH1");
            sqlFolhaNormal.AppendLine("			WHERE FFH1.cdMatricula = FFH.cdMatricula");
            sqlFolhaNormal.AppendLine("				AND FFH1.sqContrato = FFH.sqContrato");
            sqlFolhaNormal.AppendLine("				AND FFH1.dtCompetencia = FFH.dtCompetencia");
            sqlFolhaNormal.AppendLine("			)");
            sqlFolhaNormal.AppendLine("	LEFT JOIN TCPR2Cadastro AS TCINS ON TCINS.cdMatricula = FF.cdMatricula");
            sqlFolhaNormal.AppendLine("		AND TCINS.sqContrato = FF.sqContrato");

            // FF3 is only read by the WHERE test below. A type 3 record survives only when no type
            // 3 entry for item 1245 exists in the same contract and competência.
            sqlFolhaNormal.AppendLine("	LEFT JOIN FICHAFINANCEIRA FF3 ON FF3.cdMatricula = FF.cdMatricula");
            sqlFolhaNormal.AppendLine("		AND FF3.sqContrato = FF.sqContrato");
            sqlFolhaNormal.AppendLine("		AND FF3.tpCalculo = 3");
            sqlFolhaNormal.AppendLine("		AND FF3.dtCompetencia = FF.dtCompetencia");
            sqlFolhaNormal.AppendLine("		AND FF3.cdVerba = 1245 --Retenção do líquido ");

            // The optional concession join must come before the WHERE. Like everything appended
            // before string.Format, it must contain no braces.
            sqlFolhaNormal.AppendLine(joinPeriodoConcessao);

            // {0} is the start date and {1} the end date. The query keeps servants whose
            // rescission date, or a far-future default when that date is NULL, is not before the
            // start, and who were admitted by the end.
            sqlFolhaNormal.AppendLine(" WHERE COALESCE(F.dtCalcRescisao, '12/31/2999') >= '{0}'");
            sqlFolhaNormal.AppendLine("		AND F.dtAdmissao <= '{1}'");
            sqlFolhaNormal.AppendLine("		AND FF.tpCalculo IN (");
            sqlFolhaNormal.AppendLine("			1");
            sqlFolhaNormal.AppendLine("			,3");
            sqlFolhaNormal.AppendLine("			,5");
            sqlFolhaNormal.AppendLine("			,6");
            sqlFolhaNormal.AppendLine("			)");
            sqlFolhaNormal.AppendLine("		AND FF.sqHabilitacao > 0");
            sqlFolhaNormal.AppendLine("		AND FF.dtCompetencia = '{0}'");
            sqlFolhaNormal.AppendLine("		AND V.TpCategoria <> 'F'");
            sqlFolhaNormal.AppendLine("		AND (");
            // Item 1245 is removed from type 1 calculations, while the next block removes type 3
            // rows that matched FF3.
            sqlFolhaNormal.AppendLine("			(FF.tpCalculo <> 1)");
            sqlFolhaNormal.AppendLine("			OR (FF.cdVerba <> 1245)");
            sqlFolhaNormal.AppendLine("			)");
            sqlFolhaNormal.AppendLine("		AND (");
            sqlFolhaNormal.AppendLine("			(FF.tpCalculo <> 3)");
            sqlFolhaNormal.AppendLine("			OR (");
            sqlFolhaNormal.AppendLine("				(FF.tpCalculo = 3)");
            sqlFolhaNormal.AppendLine("				AND (FF3.cdMatricula IS NULL)");
            sqlFolhaNormal.AppendLine("				)");
            sqlFolhaNormal.AppendLine("			)");

            // This extra filter for payroll type "3" begins with "and", so it chains onto the
            // conditions above.
            sqlFolhaNormal.AppendLine(wherePeriodoConcessao);

            sqlFolhaNormal.AppendLine("	)");
            // The outer query groups on every column except the value and sums vlVerba. For
            // example, rows of 100 and 50 for the same item and sign give 150.
            sqlFolhaNormal.AppendLine("SELECT idEntidadeOrigem");
            sqlFolhaNormal.AppendLine("	,nrCpf");
            sqlFolhaNormal.AppendLine("	,nrMatricula");
            sqlFolhaNormal.AppendLine("	,idTipoSituacaoServidor");
            sqlFolhaNormal.AppendLine("	,cdControleVerba");
            sqlFolhaNormal.AppendLine("	,cdVerba");
            sqlFolhaNormal.AppendLine("	,nmVerba");
            sqlFolhaNormal.AppendLine("	,flOperadorVerba");
            sqlFolhaNormal.AppendLine("	,cdMatricula");
            sqlFolhaNormal.AppendLine("	,SqContrato");
            sqlFolhaNormal.AppendLine("	,MATFUNC.MATRICULA AS NovaMatricula");
            sqlFolhaNormal.AppendLine("	,SUM(vlVerba) AS vlVerba");
            sqlFolhaNormal.AppendLine("FROM RESUMO");
            // Because this is a left join, NovaMatricula is NULL when no type 1 registration
            // exists. Several type 1 registrations split the group into one row each.
            sqlFolhaNormal.AppendLine("LEFT JOIN MATRICULA AS MATFUNC ON MATFUNC.CDMATRICULA_FUNCIONARIO = cdMatricula");
            sqlFolhaNormal.AppendLine("	AND MATFUNC.SQCONTRATO_FUNCIONARIO = SqContrato");
            sqlFolhaNormal.AppendLine("	AND MATFUNC.ID_TIPO_MATRICULA = 1");
            sqlFolhaNormal.AppendLine("GROUP BY idEntidadeOrigem");
            sqlFolhaNormal.AppendLine("	,nrCpf");
            sqlFolhaNormal.AppendLine("	,nrMatricula");
            sqlFolhaNormal.AppendLine("	,idTipoSituacaoServidor");
            sqlFolhaNormal.AppendLine("	,cdControleVerba");
            sqlFolhaNormal.AppendLine("	,cdVerba");
            sqlFolhaNormal.AppendLine("	,nmVerba");
            sqlFolhaNormal.AppendLine("	,flOperadorVerba");
            sqlFolhaNormal.AppendLine("	,cdMatricula");
            sqlFolhaNormal.AppendLine("	,SqContrato");
            sqlFolhaNormal.AppendLine("	,MATRICULA");
            sqlFolhaNormal.AppendLine("ORDER BY idEntidadeOrigem");
            sqlFolhaNormal.AppendLine("	,nrCpf");
            sqlFolhaNormal.AppendLine("	,nrMatricula");
            sqlFolhaNormal.AppendLine("	,idTipoSituacaoServidor");
            sqlFolhaNormal.AppendLine("	,cdControleVerba");
            sqlFolhaNormal.AppendLine("	,nmVerba");
            sqlFolhaNormal.AppendLine("	,flOperadorVerba");
            sqlFolhaNormal.AppendLine("	,cdMatricula");
            sqlFolhaNormal.AppendLine("	,SqContrato");
            sqlFolhaNormal.AppendLine("	,NovaMatricula");

            // {0} and {1} receive the formatted start and end dates.
            string sqlFolhaUso = string.Format(sqlFolhaNormal.ToString(), dtInicial, dtFim, 1);

            using (OdbcConnection conexao = new OdbcConnection(configuracao.ConnectionString))
            {
                // Dapper maps the columns to FolhaVerbasDominio by name, buffers every row and
                // allows 900 seconds before the command times out. The using block disposes the
                // connection once the list is built.
                dadosFolha = conexao.Query<FolhaVerbasDominio>(sqlFolhaUso, null, null, true, 900).ToList();
            }

            return dadosFolha;

            #endregion
        }
    }
}
