/*
 * Reads supplementary payroll items for the configured period over ODBC and maps each row to
 * FolhaVerbasDominio. BuscarDados turns the start and end dates into yyyy-MM-dd text. PegarSql
 * writes them into a fixed SQL template, and Dapper runs it on a connection that lives only for
 * the call. The query keeps financial records with calculation codes 2 or 10 paid inside the
 * period, marks each item positive or negative, and sums values per employee, contract and item.
 */
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;
using Dapper;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Folha
{
    /// <summary>
    /// Holds no state, so the configuration arrives as a parameter on every call.
    /// </summary>
    public class FolhaComplementar:IFolhaVerbaRepositorio
    {
        public List<FolhaVerbasDominio> BuscarDados(IParametrosParana configuracao)
        {
            // Both ends are later quoted as string literals in the SQL, and the BETWEEN on payment
            // date includes both days.
            var dataInicio = configuracao.ObjetosParametros.FolhaParametros.DataInicio.ToString("yyyy-MM-dd");
            var dataFim = configuracao.ObjetosParametros.FolhaParametros.DataFim.ToString("yyyy-MM-dd");
            List<FolhaVerbasDominio> retorno = new List<FolhaVerbasDominio>();
            // The connection string comes from the configuration, and the connection is disposed
            // when the block ends, even if the query throws.
            using (var conn = new OdbcConnection(configuracao.ConnectionString))
            {
                var sql = PegarSql(dataInicio,dataFim);

                // The arguments are no parameters, no transaction, buffered true and a 900-second
                // command timeout; buffering reads every row into memory before the using block
                // closes the connection.
                retorno = conn.Query<FolhaVerbasDominio>(sql,null,null,true,900).ToList();
            }
            return retorno;
        }

        /// <summary>
        /// The header join keeps only the FichaFinanceiraHeader row with the highest tpRegistro for
        /// each registration, contract and competence. The outer query sums vlVerba per group, and
        /// NovaMatricula is NULL when no MATRICULA row of the chosen type exists.
        /// </summary>
        string PegarSql(string dataInicio, string dataFim)
        {
            // Fills placeholder {2}, which filters the MATRICULA join by ID_TIPO_MATRICULA.
            var  tipoCalculo = 1;
            // RESUMO builds nrMatricula as the registration followed by the contract padded to two
            // digits, so 1234 and 5 give 123405. It maps inSituacaoFuncional 1 to 1 or 5, 2 to 3,
            // and 3 to 2 or 4, according to the indemnity flag. It marks an item P or N by
            // crossing its category with inRetificacao; a NULL inRetificacao matches neither
            // branch and leaves the flag NULL. An employee counts if not dismissed before the
            // start, with no dismissal date read as 12/31/2999, and if admitted by the end.
            var sqlTodos =
            @";      WITH RESUMO AS( 
                            SELECT (SELECT TOP 1 TI.idPessoa
                                FROM TCPR2Instalacao AS TI) AS idEntidadeOrigem,
                          P.NrCpf, 
                          F.cdMatricula, 
                          F.SqContrato, 
                          CONCAT (CAST(F.cdMatricula AS VARCHAR(10)), CAST(FORMAT(F.sqContrato, '00') as varchar(10))) AS nrMatricula,
                          (CASE 
                               WHEN F.inSituacaoFuncional = 1 THEN 
                               CASE
                                 WHEN TCINS.IN_BENEFICIARIO_INDENIZACAO = 1 THEN 5
                                 ELSE 1 
                                END
                                WHEN F.inSituacaoFuncional = 2 THEN 3 
                                WHEN F.inSituacaoFuncional = 3 THEN 
                              CASE
                                 WHEN TCINS.IN_BENEFICIARIO_INDENIZACAO = -1 THEN 4 
                              ELSE 2 
                                END  
                           END)  AS idTipoSituacaoServidor, 
                          COALESCE(TCVERBA.CD_VERBA_GP, 0) AS cdControleVerba,
                          V.cdVerba,
                          V.DsVerba AS nmVerba,
                          FF.vlMensal AS vlVerba,
                          CASE 
             WHEN (V.TpCategoria = 'D' AND FF.inRetificacao = 'C') OR (V.TpCategoria IN ('P', 'V') AND FF.inRetificacao <> 'D') THEN 'P'
                             WHEN (V.TpCategoria IN ('P', 'V') AND FF.inRetificacao = 'D') OR (V.TpCategoria = 'D' AND FF.inRetificacao <> 'C') THEN 'N'
                           END AS flOperadorVerba 
                     FROM Funcionario AS F 
                    INNER JOIN Pessoa AS P ON F.CdPessoa = P.CdPessoa 
                    INNER JOIN FICHAFINANCEIRA AS FF ON F.cdMatricula = FF.cdMatricula 
                                                    AND F.SqContrato = FF.SqContrato 
     INNER JOIN VERBA AS V ON FF.CdVerba = V.CdVerba 
                     LEFT JOIN TCPR_VERBA AS TCVERBA ON TCVERBA.CD_VERBA_GP = V.CdVerba 
                    INNER JOIN FichaFinanceiraHeader AS FFH ON FFH.cdMatricula = FF.cdMatricula 
                                                           AND FFH.sqContrato = FF.sqContrato 
                                                            AND FFH.dtCompetencia = FF.dtCompetencia 
                                                            AND FFH.tpRegistro = (SELECT MAX(FFH1.tpRegistro) 
                                                                                   FROM  FichaFinanceiraHeader AS FFH1 
                                                                                  WHERE  FFH1.cdMatricula = FFH.cdMatricula 
                                                                                    AND  FFH1.sqContrato = FFH.sqContrato 
                                                                                    AND  FFH1.dtCompetencia = FFH.dtCompetencia)
                     LEFT JOIN TCPR2Cadastro AS TCINS ON TCINS.cdMatricula = FF.cdMatricula 
                                                     AND TCINS.sqContrato = FF.sqContrato   
                   WHERE COALESCE(F.dtCalcRescisao, '12/31/2999') >= '{0}' 
                      AND F.dtAdmissao <= '{1}'
                      AND FF.tpCalculo IN(2, 10) 
                      AND FF.sqHabilitacao > 0 
                      AND FF.dtPagamento BETWEEN '{0}' AND '{1}' 
                      AND V.TpCategoria <> 'F')
                SELECT idEntidadeOrigem, 
                       nrCpf,
                       nrMatricula,
                       idTipoSituacaoServidor, 
                       cdControleVerba,
                       cdVerba,
                       nmVerba, 
                       flOperadorVerba,
                       cdMatricula, 
                       SqContrato, 
                       MATFUNC.MATRICULA  as NovaMatricula, 
                       SUM(vlVerba) AS vlVerba 
                  FROM RESUMO 
                  LEFT JOIN MATRICULA AS MATFUNC ON MATFUNC.CDMATRICULA_FUNCIONARIO = cdMatricula 
                                                             and MATFUNC.SQCONTRATO_FUNCIONARIO = SqContrato
                                                             and MATFUNC.ID_TIPO_MATRICULA = {2}
                 GROUP BY idEntidadeOrigem, nrCpf,nrMatricula, idTipoSituacaoServidor,cdControleVerba,cdVerba,nmVerba,flOperadorVerba,cdMatricula,SqContrato,MATRICULA
                 ORDER BY idEntidadeOrigem, nrCpf,nrMatricula, idTipoSituacaoServidor,cdControleVerba,nmVerba,flOperadorVerba,cdMatricula,SqContrato,NovaMatricula";
            // {0} and {1} take the formatted dates and {2} the registration type; a literal brace
            // added to the template must be doubled, or String.Format throws FormatException.
            var sql = String.Format(sqlTodos, dataInicio, dataFim, tipoCalculo);

            return sql;
        }
    }
}
