/*
 * Builds one large SQL query over payroll tables, runs it through ODBC with Dapper and returns one
 * payroll row per registration for the configured period. The query is two SELECTs joined by
 * UNION. The first is labelled 'RGPS' and keeps employment links whose tpINSS is C, 1, T or 2, or
 * N with a contract regime other than E. The second is labelled 'RPPS' and keeps tpINSS E, or N
 * with regime E. The configured payroll type picks SQL fragments that are spliced identically into
 * both halves. After loading, rows are adjusted by situation and reduced to the first row per
 * NrMatricula.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Dapper;
using System.Data.Odbc;
using System;
using Torravo.GP.PrestacaoContas.PR.Repositorio.Folha;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSFolhaPgto;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Inscritos
{
    /// <summary>
    /// Repository that produces FolhaServidorDominio rows. Its only input is the injected parameter
    /// object, so every call of BuscarDados with the same configuration issues the same SQL text.
    /// </summary>
    public class FolhaServidorRepositorio : IRepositorio<FolhaServidorDominio>
    {
        /// <summary>
        /// Supplies the company CNPJ, the payroll type, the start and end dates and the ODBC
        /// connection string that BuscarDados reads on each call.
        /// </summary>
        private readonly IParametrosParana _configuracao;

        public FolhaServidorRepositorio(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }

        /// <summary>
        /// Assembles the SQL from the payroll type and dates, runs it and then post-processes the
        /// mapped objects in memory. Nothing is cached, so each call hits the database again.
        /// </summary>
        public List<FolhaServidorDominio> BuscarDados()
        {
            // Starts empty and is replaced wholesale by the query result.
            var result = new List<FolhaServidorDominio>();
            
            var codigoEmpresa = FolhaRepositorioUtils.ObterCodigoEmpresa(_configuracao);
            // The CNPJ is concatenated unquoted into the first half's InstalacaoFPAS subquery as
            // NrInscricao, so its text must be a literal that compares with that column. If no
            // InstalacaoFPAS row matches, that subquery yields NULL for nrPercentualPatronal.
            var cnpjEmpresa = FolhaRepositorioUtils.ObterCNPJEmpresa(_configuracao);
            // Compared as a string against "1" to "4"; a value matching none of them leaves every
            // fragment below empty, exactly as "4" does.
            var tipoFolha = _configuracao.ObjetosParametros.FolhaParametros.TipoFolha;

            // Each fragment starts empty so a case that does not set it adds nothing when it is
            // concatenated into both SELECT halves.
            var selectDataCompetenciaPagamento = "";
            var wheredataFinJoinFerias = "";
            var whereDataCompetencia = "";
            var joinFF = "";
            var joinFfAliasFf1 = "";
            var joinFfAliasFf2 = "";
            var joinFfAliasFf3 = "";
            var whereGrupo1 = "";
            var whereGrupo2 = "";
            var joinPc = "";
            var concessao = "";
            // Passed as MATRICULA.ID_TIPO_MATRICULA in both halves, so NovaMatricula comes only
            // from MATRICULA rows of that type and is NULL when none exists.
            var periodoqinquenio = 1;
            // Both dates are formatted as four-digit year, month and day joined by hyphens and
            // embedded as quoted literals. They also bound the HistoricoCedencia join: a cession
            // counts when it starts on or before datafim and ends, or is open-ended via the
            // far-future COALESCE, on or after datainicio. The WHERE clause also requires
            // admission on or before datafim.
            var datainicio = _configuracao.ObjetosParametros.FolhaParametros.DataInicio.ToString("yyyy-MM-dd");
            var datafim = _configuracao.ObjetosParametros.FolhaParametros.DataFim.ToString("yyyy-MM-dd");

            // Each case sets the termination-date test, the tpCalculo filter, the date filter and
            // optional extra joins with matching WHERE conditions; the same values feed both UNION
            // halves.
            switch (tipoFolha)
            {
                // Keeps employees with no termination or one after datafim, only tpCalculo 9
                // lines, and the competence equal to datainicio.
                case "1":
                    selectDataCompetenciaPagamento = " COALESCE(F.dtCalcRescisao, '12/31/2999') > '" + datafim + "' ";
                    // This fragment is also copied into the percentage subqueries with "FF"
                    // replaced by "FF1", so " AND FF.tpCalculo = 9 " becomes " AND FF1.tpCalculo =
                    // 9 " there and the subqueries read the same calculation types as the main
                    // row.
                    wheredataFinJoinFerias = " AND FF.tpCalculo = 9 ";
                    whereDataCompetencia = " AND FF.dtCompetencia = '" + datainicio + "' ";

                    // FF1 looks for the same verba, matricula, contract and competence under
                    // tpCalculo 1, 2, 5, 6 or 10. Together with whereGrupo1 (FF1.cdMatricula IS
                    // NULL) it acts as an anti-join: a type 9 line survives only if none of those
                    // other calculations carries that verba. The percentage subqueries declare
                    // their own FF1, which hides this join inside them.
                    joinFF = @"
                                                 LEFT JOIN FICHAFINANCEIRA FF1 ON FF1.cdMatricula = FF.cdMatricula
                                                                              AND FF1.sqContrato = FF.sqContrato
                                                                              AND FF1.tpCalculo IN (1, 2, 5, 6, 10) 
					                                                          AND FF1.dtCompetencia = FF.dtCompetencia
                                                                              AND FF1.cdVerba = FF.cdVerba
                                                                              AND FF1.sqHabilitacao > 0";
                    // FF2 matches a tpCalculo 3 line with the same verba and competence; used by
                    // whereGrupo2 to drop type 9 lines whose verba also appears in calculation 3.
                    joinFfAliasFf1 = @"
                                                 LEFT JOIN FICHAFINANCEIRA FF2 ON FF2.cdMatricula = FF.cdMatricula
                                                                              AND FF2.sqContrato = FF.sqContrato
                                                                              AND FF2.tpCalculo = 3
                                                                              AND FF2.dtCompetencia = FF.dtCompetencia
                                                                              AND FF2.cdVerba = FF.cdVerba
                                                                              AND FF2.sqHabilitacao > 0";

                    // FF3 can only match when the main row's verba is itself 1245, because it
                    // requires FF3.cdVerba to equal both FF.cdVerba and 1245. For example, a type
                    // 9 line of verba 1245 with a type 3 line of 1245 in the same competence
                    // matches both FF2 and FF3, and whereGrupo2 still keeps it.
                    joinFfAliasFf2 = @"
                                               LEFT JOIN FICHAFINANCEIRA FF3 ON FF3.cdMatricula = FF.cdMatricula
                                                                            AND FF3.sqContrato = FF.sqContrato
                                                                            AND FF3.tpCalculo = 3
                                                                            AND FF3.dtCompetencia = FF.dtCompetencia
                                                                            AND FF3.cdVerba = 1245--Retenção do líquido 
                                                                            AND FF3.sqHabilitacao > 0";

                    whereGrupo1 = @"
                                             AND FF1.cdMatricula IS NULL";

                    // Keeps a row when no calculation 3 line shares its verba, or when the FF3
                    // exception above applies.
                    whereGrupo2 = @"
                                              AND (FF2.cdMatricula IS NULL OR FF3.cdMatricula IS NOT NULL) ";
                    break;
                // Switches from competence to payment date: rows whose dtPagamento falls between
                // datainicio and datafim inclusive, tpCalculo 2 or 10. Terminations on or after
                // datainicio still qualify.
                case "2":
                    selectDataCompetenciaPagamento = " COALESCE(F.dtCalcRescisao, '12/31/2999') >= '" + datainicio + "' ";
                    wheredataFinJoinFerias = " AND FF.tpCalculo IN (2, 10) ";
                    whereDataCompetencia = " AND FF.dtPagamento BETWEEN '" + datainicio + "' AND '" + datafim + "' ";
                    break;
                // Takes tpCalculo 1, 3, 5 and 6 for the competence equal to datainicio, with two
                // extra filters that apply only to calculation 3 rows.
                case "3":
                    selectDataCompetenciaPagamento = " COALESCE(F.dtCalcRescisao, '12/31/2999') >= '" + datainicio + "'  ";
                    wheredataFinJoinFerias = " AND FF.tpCalculo IN (1, 3, 5, 6) ";
                    whereDataCompetencia = " AND FF.dtCompetencia = '" + datainicio + "' ";

                    // Same FF3 lookup as case "1" but without the sqHabilitacao condition; here a
                    // match removes the row instead of keeping it.
                    joinFfAliasFf2 = @"
                                               LEFT JOIN FICHAFINANCEIRA FF3 ON FF3.cdMatricula = FF.cdMatricula
                                                                            AND FF3.sqContrato = FF.sqContrato
                                                                            AND FF3.tpCalculo = 3
                                                                            AND FF3.dtCompetencia = FF.dtCompetencia
                                                                            AND FF3.cdVerba = 1245--Retenção do líquido ";

                    // Rows of other calculation types pass untouched; a calculation 3 row is
                    // dropped when FF3 matched, which can only happen for verba 1245.
                    whereGrupo2 = @"
                                              AND ((FF.tpCalculo <> 3)
                                               OR  ((FF.tpCalculo = 3) AND (FF3.cdMatricula IS NULL)))";

                    // Joins every concession period of the matricula and contract, so a matricula
                    // with several periods yields one candidate row per period before UNION and
                    // the final grouping collapse them.
                    joinPc = @"
                                                     LEFT JOIN periodoconcessao pc on (ff.cdMatricula = pc.CdMatricula and ff.sqContrato = pc.SqContrato )";

                    // A calculation 3 row needs a joined period whose inPgtoSalarioMesFerias is
                    // not 'S' and whose start or end is on or after datainicio. With no period row
                    // the pc columns are NULL, the comparisons are not true, and such calculation
                    // 3 rows are filtered out.
                    concessao = @" and ( FF.tpCalculo <> 3 or  
                                                        (FF.tpCalculo = 3 and pc.inPgtoSalarioMesFerias <> 'S'
                                                        and (pc.DtInicioConcessao >= '" + datainicio + @"' or  pc.DtFimConcessao >= '" + datainicio + "') ) )";
                    break;
                case "4":
                    break;
            }

            // Both halves list the same columns in the same order so UNION can align them, and
            // UNION also removes exact duplicate rows. idTipoSituacaoServidor maps
            // inSituacaoFuncional 1 to 1 (or 5 when IN_BENEFICIARIO_INDENIZACAO is 1), 2 to 3, and
            // 3 to 2 (or 4 when that flag is -1); other values give NULL. idTipoAtivo is 8 or 9
            // from an overlapping cession and otherwise comes from TCVINEMPRE. In the first half
            // nrPercentualPatronal is PcContribuicaoEmpresa/10 plus vlRATReajustado plus the
            // summed third-party convenio rates, e.g. 200/10 + 2 + 5.8 = 27.8. Percentage texts
            // have commas turned into dots, and non-numeric text counts as 0.
            var consulta = @"SELECT 'RGPS',
                                  FF.tpCalculo,
                                  F.cdMatricula,
                                  F.SqContrato,
                                  MATFUNC.matricula as NovaMatricula,
                                  (SELECT TOP 1 TI.idPessoa
                                     FROM TCPR2Instalacao AS TI
                                  ) AS idEntidadeOrigem,
                                  P.nrCpf,
                                  CONCAT(CAST(F.cdMatricula AS VARCHAR(10)), FORMAT(F.sqContrato, '00')) AS nrMatricula,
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
                                   END) AS idTipoSituacaoServidor,
                                  hc.inCedido,
                                  (CASE
                                      WHEN hc.inCedido is not null then
                                         CASE
                                            WHEN HC.inCedido = 0 THEN 8
                                            ELSE 9
                                         END
                                      ELSE
                                         TCVINEMPRE.CD_TIPO_ATIVO_SIAP
                                   END) AS idTipoAtivo,
                                  (CASE
                                      WHEN TCCARGO.CD_CARGO IS NULL THEN
                                         case when FFH.cdFuncaoCargo <> '' and FFH.cdFuncaoCargo <> 0 then  FFH.cdFuncaoCargo 
										 else 
										 FFH.cdCargo
										 end
                                      ELSE
                                         TCCARGO.CD_FUNCAO_ESPECIAL
                                   END) AS cdControleFuncao,
                                  (CASE
                                      WHEN TCCARGO.CD_CARGO IS NULL THEN
										     case when FFH.cdFuncaoCargo <> '' and FFH.cdFuncaoCargo <> 0 then CARFUN.dsFuncao 
										 else
                                         CAR.nmCargo
										 end
                                      ELSE
                                         TCFUNES.DS_FUNCAO_ESPECIAL
                                   END) AS nmFuncao,
                                  LOC.dsLocal AS dsLotacao,
                                  (SELECT (INSFPAS.PcContribuicaoEmpresa / 10) + INSFPAS.vlRATReajustado +
                                      COALESCE((SELECT SUM(CON.PcContribuinte) 
                                                  FROM CONVENIO CON 
                                                 WHERE CON.CdConvenio IN (SELECT CDCONVENIO 
                                                                            FROM ContribuicaoTerceiro 
                                                                           WHERE NRINSCRICAO = INSFPAS.NrInscricao)), 0) 
                                     FROM InstalacaoFPAS INSFPAS 
                                    WHERE NrInscricao = " + cnpjEmpresa + @" ) AS nrPercentualPatronal ,
                                  (SELECT MAX(CONVERT(FLOAT,CASE WHEN (IsNumeric(RTRIM(LTrim(vlComplemento))) = 1) THEN REPLACE(RTRIM(LTrim(vlComplemento)),',', '.') ELSE '0' END)) 
                                     FROM FICHAFINANCEIRA FF1
                                    WHERE ((FF1.cdVerba = 1110) or (FF1.cdVerba = 1160) or (FF1.cdVerba = 1111 and FF1.tpCalculo in(5,6)) or (FF1.cdVerba = 1208 and FF1.tpCalculo = 3) ) -- Quanto tem férias no mês inteiro, não tem a verba 1110 lançada para o funcionário
                                      AND FF1.dtCompetencia = FF.dtCompetencia
                                      " + wheredataFinJoinFerias.Replace("FF", "FF1") + @" -- Este valor '9' virá conforme regra de negócio pré - determinada 
                                      AND FF1.cdMatricula = FF.cdMatricula
                                      AND FF1.sqContrato = FF.SqContrato
                                      AND (FF1.vlComplemento <> '' OR FF1.vlComplemento IS NULL)
                                  ) AS nrPercentualDescontoServidor,
                                  7 AS idTipoVinculo,
                                  FFH.cdFuncaoCargo,
                                  CARFUN.dsFuncao
                             FROM Funcionario AS F
                             LEFT JOIN MATRICULA AS MATFUNC ON MATFUNC.CDMATRICULA_FUNCIONARIO =  f.cdMatricula 
                                                                     and MATFUNC.SQCONTRATO_FUNCIONARIO = f.SqContrato
                                                                     and MATFUNC.ID_TIPO_MATRICULA = " + periodoqinquenio.ToString() + @"
                            INNER JOIN Pessoa AS P ON P.CdPessoa = F.CdPessoa
                            INNER JOIN FICHAFINANCEIRA AS FF ON FF.cdMatricula = F.cdMatricula
                                                            AND FF.SqContrato = F.SqContrato
                            INNER JOIN VERBA AS V ON FF.CdVerba = V.CdVerba
                            INNER JOIN FichaFinanceiraHeader AS FFH ON FFH.cdMatricula = FF.cdMatricula
                                                                   AND FFH.sqContrato = FF.sqContrato
                                                                   AND FFH.dtCompetencia = FF.dtCompetencia
                                                                   AND FFH.tpRegistro = (SELECT MAX(FFH1.tpRegistro)
                                                                                           FROM FichaFinanceiraHeader AS FFH1
                                                                                          WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                            AND FFH1.sqContrato = FFH.sqContrato
                                                                                            AND FFH1.dtCompetencia = FFH.dtCompetencia)
                            INNER JOIN CARGO AS CAR ON (CAR.CdCargo = FFH.cdCargo)
                             LEFT JOIN CARGOFUNCAO AS CARFUN ON (CARFUN.CdCargo = FFH.cdCargo and CARFUN.cdFuncao = FFH.cdFuncaoCargo)
                            INNER JOIN LOCAL AS LOC ON (LOC.cdLocal = FFH.cdLocalTrabalho)
                            INNER JOIN VINCULOEMPREGATICIO AS VINEMP ON (VINEMP.CdVinculoEmpregaticio = FFH.cdVinculoEmpregaticio)
                                                                    AND ((VINEMP.tpINSS IN ('C', '1', 'T', '2')) OR ((VINEMP.tpINSS = 'N') AND (VINEMP.tpRegimeContrato <> 'E')))
                             LEFT JOIN TCPR2Cadastro AS TCINS ON TCINS.cdMatricula = FF.cdMatricula
                                                             AND TCINS.sqContrato = FF.sqContrato
                             LEFT JOIN TCPR_VINCULO_EMPREGATICIO AS TCVINEMPRE ON (TCVINEMPRE.CD_VINCULO_EMPREGATICIO = FFH.cdVinculoEmpregaticio)
                             LEFT JOIN TCPR_CARGO AS TCCARGO ON (TCCARGO.CD_CARGO = FFH.cdCargo AND TCCARGO.CD_FUNCAO_ESPECIAL > 0)
                             LEFT JOIN TCPR_FUNCAO_ESPECIAL AS TCFUNES ON(TCFUNES.ID = TCCARGO.CD_FUNCAO_ESPECIAL)
                             LEFT JOIN HistoricoCedencia AS HC ON HC.cdMatricula = F.cdMatricula
                                                              AND HC.sqContrato = F.SqContrato
                                                              AND (HC.dtInicio <= '" + datafim + @"'  
                                                              AND COALESCE(HC.dtFim, '12/31/2999') >= '" + datainicio + @"'  )"
                                                              + joinFF
                                                              + joinFfAliasFf1
                                                              + joinFfAliasFf2
                                                              + joinPc + @"
                            WHERE " + selectDataCompetenciaPagamento + @"
                              AND F.dtAdmissao <= '" + datafim + @"'
                              " + wheredataFinJoinFerias + @"
                              AND FF.sqHabilitacao > 0 
                              " + whereDataCompetencia + @"
                              AND V.TpCategoria <> 'F' "
                              + whereGrupo1
                              + whereGrupo2
                              + concessao + @"

                            UNION

                           SELECT 'RPPS',
                                  FF.tpCalculo,
                                  F.cdMatricula,
                                  F.SqContrato,
                                  MATFUNC.matricula as NovaMatricula,
                                  (SELECT TOP 1 TI.idPessoa
                                     FROM TCPR2Instalacao AS TI
                                  ) AS idEntidadeOrigem,
                                  P.nrCpf,
                                  CONCAT(CAST(F.cdMatricula AS VARCHAR(10)), FORMAT(F.sqContrato, '00')) AS nrMatricula,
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
                                   END) AS idTipoSituacaoServidor,
                                  hc.inCedido,
                                  (CASE
                                      WHEN hc.inCedido is not null then
                                         CASE
                                            WHEN HC.inCedido = 0 THEN 8
                                            ELSE 9
                                         END
                                      ELSE
                                         TCVINEMPRE.CD_TIPO_ATIVO_SIAP
                                   END) AS idTipoAtivo,
                                 (CASE
                                      WHEN TCCARGO.CD_CARGO IS NULL THEN
                                         case when FFH.cdFuncaoCargo <> '' and FFH.cdFuncaoCargo <> 0  then  FFH.cdFuncaoCargo 
										 else 
										 FFH.cdCargo
										 end
                                      ELSE
                                         TCCARGO.CD_FUNCAO_ESPECIAL
                                   END) AS cdControleFuncao,
                                  (CASE
                                      WHEN TCCARGO.CD_CARGO IS NULL THEN
										     case when FFH.cdFuncaoCargo <> '' and FFH.cdFuncaoCargo <> 0 then CARFUN.dsFuncao 
										 else
                                         CAR.nmCargo
										 end
                                      ELSE
                                         TCFUNES.DS_FUNCAO_ESPECIAL
                                   END) AS nmFuncao,
                                  LOC.dsLocal AS dsLotacao,
                                  (SELECT REPLACE(COALESCE(MAX(vlComplemento), '0'), ',', '.')
                                     FROM FICHAFINANCEIRA FF1
                                    WHERE FF1.cdVerba IN (TFP.cdVerbaDescEmpFolFer, TFP.cdverbaDescEmp13Slr, TF.cdVerbaDescEmpFolFer, TF.cdverbaDescEmp13Slr)
                                      AND FF1.dtCompetencia = FF.dtCompetencia 
                                      " + wheredataFinJoinFerias.Replace("FF", "FF1") + @" -- Este valor '9' virá conforme regra de negócio pré-determinada 
                                      AND FF1.cdMatricula = FF.cdMatricula
                                      AND FF1.sqContrato = FF.SqContrato
                                      AND (FF1.vlComplemento <> '' OR FF1.vlComplemento IS NULL)
                                  ) AS nrPercentualPatronal,
                                  (SELECT MAX(CONVERT(FLOAT,CASE WHEN (IsNumeric(RTRIM(LTrim(vlComplemento))) = 1) THEN REPLACE(RTRIM(LTrim(vlComplemento)),',', '.') ELSE '0' END)) 
                                     FROM FICHAFINANCEIRA FF1
                                    WHERE FF1.cdVerba IN (TFP.cdVerbaDescFolha, TFP.cdVerbaDescFerias, TFP.cdVerbaDesc13Slr, TF.cdVerbaDescFolha, TF.cdVerbaDescFerias, TF.cdVerbaDesc13Slr)
                                      AND FF1.dtCompetencia = FF.dtCompetencia
                                      " + wheredataFinJoinFerias.Replace("FF", "FF1") + @" -- Este valor '9' virá conforme regra de negócio pré - determinada 
                                      AND FF1.cdMatricula = FF.cdMatricula
                                      AND FF1.sqContrato = FF.SqContrato
                                      AND (FF1.vlComplemento <> '' OR FF1.vlComplemento IS NULL)
                                  ) AS nrPercentualDescontoServidor,
                                  TCFP.CD_TIPO_FUNDO_SIAP AS idTipoVinculo,
                                  FFH.cdFuncaoCargo,
                                  CARFUN.dsFuncao
                             FROM Funcionario AS F
                            LEFT JOIN MATRICULA AS MATFUNC ON MATFUNC.CDMATRICULA_FUNCIONARIO =  f.cdMatricula 
                                                                     and MATFUNC.SQCONTRATO_FUNCIONARIO = f.SqContrato
                                                                     and MATFUNC.ID_TIPO_MATRICULA = " + periodoqinquenio.ToString() + @"
                            INNER JOIN Pessoa AS P ON P.CdPessoa = F.CdPessoa
                            INNER JOIN FICHAFINANCEIRA AS FF ON F.cdMatricula = FF.cdMatricula
                                                             AND F.SqContrato = FF.SqContrato
                            INNER JOIN VERBA AS V ON FF.CdVerba = V.CdVerba
                            INNER JOIN FICHAFINANCEIRAHEADER AS FFH ON FFH.cdMatricula = FF.cdMatricula
                                                                   AND FFH.sqContrato = FF.sqContrato
                                                                   AND FFH.dtCompetencia = FF.dtCompetencia
                                                                   AND FFH.tpRegistro = (SELECT MAX(FFH1.tpRegistro)
                                                                                           FROM FichaFinanceiraHeader AS FFH1
                                                                                          WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                            AND FFH1.sqContrato = FFH.sqContrato
                                                                                            AND FFH1.dtCompetencia = FFH.dtCompetencia)
                            INNER JOIN CARGO AS CAR ON (CAR.CdCargo = FFH.cdCargo)
                             LEFT JOIN CARGOFUNCAO AS CARFUN ON (CARFUN.CdCargo = FFH.cdCargo and CARFUN.cdFuncao = FFH.cdFuncaoCargo)
                            INNER JOIN LOCAL AS LOC ON (LOC.cdLocal = FFH.cdLocalTrabalho)
                            INNER JOIN VINCULOEMPREGATICIO AS VINEMP ON (VINEMP.CdVinculoEmpregaticio = FFH.cdVinculoEmpregaticio)
                                                                    AND ((VINEMP.tpINSS = 'E') OR ((VINEMP.tpINSS = 'N') AND (VINEMP.tpRegimeContrato = 'E')))
                             LEFT JOIN HISTORICOFUNDOPREVIDENCIA HFP ON HFP.cdMatricula = FF.cdMatricula
                                                                    AND HFP.sqContrato = FF.sqContrato
                                                                    AND HFP.cdFundoPrevidencia > 0 
                                                                    AND FF.dtCompetencia BETWEEN HFP.dtInicio AND COALESCE(HFP.dtFim, '12/31/2999')
                             LEFT JOIN TIPOFUNDOPREVIDENCIA_HISTORICO TFP ON TFP.cdFundoPrevidencia = HFP.cdFundoPrevidencia   
                                                                         AND TFP.nrMes = MONTH(FF.dtCompetencia)
                                                                         AND TFP.nrAno = YEAR(FF.dtCompetencia)

                             LEFT JOIN TIPOFUNDOPREVIDENCIA TF ON TF.cdFundoPrevidencia = HFP.cdFundoPrevidencia   
                             LEFT JOIN TCPR2Cadastro AS TCINS ON TCINS.cdMatricula = FF.cdMatricula
                                                             AND TCINS.sqContrato = FF.sqContrato
                             LEFT JOIN TCPR_VINCULO_EMPREGATICIO AS TCVINEMPRE ON (TCVINEMPRE.CD_VINCULO_EMPREGATICIO = FFH.cdVinculoEmpregaticio)
                             LEFT JOIN TCPR_FUNDO_PREVIDENCIA AS TCFP ON (TCFP.CD_FUNDO_PREVIDENCIA = HFP.cdFundoPrevidencia)
                             LEFT JOIN TCPR_CARGO AS TCCARGO ON(TCCARGO.CD_CARGO = FFH.cdCargo AND TCCARGO.CD_FUNCAO_ESPECIAL > 0 )
                             LEFT JOIN TCPR_FUNCAO_ESPECIAL AS TCFUNES ON (TCFUNES.ID = TCCARGO.CD_FUNCAO_ESPECIAL)
                             LEFT JOIN HistoricoCedencia AS HC ON HC.cdMatricula = F.cdMatricula
                                                              AND HC.sqContrato = F.SqContrato
                                                              AND (HC.dtInicio <= '" + datafim + @"' 
                                                              AND COALESCE(HC.dtFim, '12/31/2999') >= '" + datainicio + @"') "
                                                              + joinFF
                                                              + joinFfAliasFf1
                                                              + joinFfAliasFf2
                                                              + joinPc + @"
                       WHERE " + selectDataCompetenciaPagamento + @"
                         AND F.dtAdmissao <= '" + datafim + @"'
                         " + wheredataFinJoinFerias + @"
                         AND FF.sqHabilitacao > 0
                         " + whereDataCompetencia + @"
                         AND V.TpCategoria <> 'F' "
                              + whereGrupo1
                              + whereGrupo2
                              + concessao + @"
                       ORDER BY idTipoVinculo,
                                FF.tpCalculo,
                                P.NrCpf,
                                F.cdMatricula,
                                F.SqContrato";

            // The connection is disposed at the end of the using block; Dapper opens it for the
            // query when it is still closed.
            using (var conexao = new OdbcConnection(_configuracao.ConnectionString))
            {
                // Columns are matched to FolhaServidorDominio properties by name. The timeout is
                // 900 seconds because this single query carries many correlated subqueries. The
                // ORDER BY at the end applies to the whole UNION, so rows arrive sorted by
                // idTipoVinculo, tpCalculo, CPF, matricula and contract.
                result = conexao.Query<FolhaServidorDominio>(consulta, commandTimeout: 900).ToList();
            }

            // Adjustments run in memory on the mapped objects, after the SQL has already chosen
            // the values.
            foreach (var item in result)
            {
                // For every situation other than Ativo, the function code, function name and
                // workplace description are cleared, whatever the joins produced.
                if (item.IdTipoSituacaoServidor != TipoDeSituacaoServidor.Ativo)
                {
                    item.CdControleFuncao = 0;
                    item.NmFuncao = string.Empty;
                    item.DsLotacao = string.Empty;
                }

                // Indemnity beneficiaries report both percentages as zero, overriding the subquery
                // results.
                if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.BeneficiarioIndenizacao)
                {
                    item.NrPercentualPatronal = 0;
                    item.NrPercentualDescontoServidor = 0;
                }
            }

            // Keeps one row per NrMatricula, the cdMatricula text followed by the contract padded
            // to two digits (matricula 1234, contract 5 gives "123405"). GroupBy keeps source
            // order, so the row kept is the first in ORDER BY order: for example, a matricula with
            // tpCalculo 1 and 3 rows under the same idTipoVinculo keeps the tpCalculo 1 row.
            return result.GroupBy(x => x.NrMatricula).Select(sellenor => sellenor.First()).ToList();
        }
    }
}
