/*
 * Builds, as text, two SQL Server queries over the payroll tables of one company database and
 * returns them without running them. Both leave composite-format placeholders in the text: {0}
 * becomes the cdEmpresa column value, {1} prefixes every .dbo table name, and {2} and {3} are
 * compared as date literals, so they must be filled in (for example with string.Format) before
 * execution. The tipoFolha argument chooses which tpCalculo values and which date column filter
 * the postings. The mesCorrente argument chooses whether fund verba codes come from
 * TIPOFUNDOPREVIDENCIA or from its month/year history table. The base query sums amounts per verba
 * group, while the rate query takes the largest vlComplemento per verba.
 */
using Torravo.GP.PrestacaoContas.Utils;
using System.Text;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    public static class FolhaPagamentoSQL
    {
        /// <summary>
        /// Returns a query grouped by CPF, contract, vínculo type, cargo and verba group (tipo), in
        /// which at most one of BaseCalcPrevServidor, BaseCalcPrevPatronal, ValorDescPrevPatronal
        /// and BaseCalculoIR is non-zero per row; tipo 5 rows carry zero in all four. The RESUMO
        /// CTE totals rounded amounts per verba and rectification flag, and the outer SELECT
        /// applies the sign, attaches person and header data and drops rows rejected by the FFI/FFC
        /// checks.
        /// </summary>
        public static string SQL_FolhaPagamento_Base(Enums.TipoFolhaPE tipoFolha, bool mesCorrente)
        {
            StringBuilder sqlBase = new StringBuilder();

            // The leading semicolon terminates any statement placed before the WITH, since SQL
            // Server requires the statement preceding a CTE to be terminated.
            sqlBase.Append(";WITH RESUMO AS(SELECT F.cdMatricula,");
            sqlBase.Append("                       F.sqContrato,");
            sqlBase.Append("                       F.cdPessoa,");
            sqlBase.Append("                       F.dtAdmissao,");
            sqlBase.Append("                       FF.cdVerba,");
            sqlBase.Append("                       FF.tpCalculo,");
            sqlBase.Append("                       FF.dtCompetencia,");
            sqlBase.Append("                       FF.inRetificacao,");
            // Classifies each verba into groups 1 to 4 from fixed codes plus the fund-specific
            // codes of the joined TFP row; any other verba that passes the WHERE (category P, V or
            // D) falls into group 5. TFP is a LEFT JOIN, so a contract with no fund in force has
            // NULL fund codes and only the fixed codes can match it.
            sqlBase.Append("                       CASE");
            sqlBase.Append("                            WHEN FF.cdVerba IN (1110, 1111, 1160, 1309, ");
            sqlBase.Append("                                                TFP.cdVerbaDescFolha,");
            sqlBase.Append("                                                TFP.cdVerbaDesc13Slr) THEN 1");
            sqlBase.Append("                            WHEN FF.cdVerba IN (3123, 3124, 3159, ");
            sqlBase.Append("                                                TFP.cdVerbaBaseEmpFolFer, ");
            sqlBase.Append("                                                TFP.cdVerbaBaseEmp13Slr) THEN 2");
            sqlBase.Append("                            WHEN FF.cdVerba IN (1354, 1355, 1379, 1380, ");
            sqlBase.Append("                                                TFP.cdVerbaDescEmpFolFer,");
            sqlBase.Append("                                                TFP.cdVerbaDescEmp13Slr) THEN 3");
            sqlBase.Append("                            WHEN FF.cdVerba IN (3120, 3121, 3122) THEN 4");
            sqlBase.Append("                            ELSE 5");
            sqlBase.Append("                       END AS tipo,");
            // Each amount is rounded to 2 decimals before summing, so the total is a sum of
            // rounded values: 0.004 plus 0.004 gives 0.00, not 0.008 rounded to 0.01.
            sqlBase.Append("                       SUM(ROUND(FF.VlBaseCalculo, 2)) vlrBase,");
            sqlBase.Append("                       SUM(ROUND(FF.VlMensal, 2)) vlrTotal,");
            // Sign applied later to the sums: -1 for a category D verba posted with inRetificacao
            // 'C' or a category P or V verba posted with 'D'; every other combination keeps +1.
            // For example a 100.00 base on a P verba flagged 'D' contributes -100.00 to its
            // column.
            sqlBase.Append("                       CASE WHEN((V.TpCategoria = 'D' AND FF.inRetificacao = 'C') OR(V.TpCategoria IN('P', 'V') AND FF.inRetificacao = 'D')) THEN");
            sqlBase.Append("                           -1");
            sqlBase.Append("                       ELSE");
            sqlBase.Append("                           1");
            sqlBase.Append("                       END retificacao");
            sqlBase.Append("                  FROM {1}.dbo.FUNCIONARIO F");
            sqlBase.Append("                 INNER JOIN {1}.dbo.FICHAFINANCEIRA FF ON FF.cdMatricula = F.cdMatricula");
            sqlBase.Append("                                                      AND FF.SqContrato = F.SqContrato");
            sqlBase.Append("                 INNER JOIN {1}.dbo.VERBA V ON V.cdVerba = FF.cdVerba");
            // The fund history row used is the one whose dtInicio..dtFim range contains the
            // competência; a NULL dtFim is replaced by a far-future date so an open record still
            // matches.
            sqlBase.Append("                  LEFT JOIN {1}.dbo.HISTORICOFUNDOPREVIDENCIA HFP ON HFP.cdMatricula = FF.cdMatricula");
            sqlBase.Append("                                                                 AND HFP.sqContrato = FF.sqContrato");
            sqlBase.Append("                                                                 AND FF.dtCompetencia BETWEEN HFP.dtInicio AND COALESCE(HFP.dtFim, '12/31/2999')");

            // With mesCorrente the fund's present verba codes are used; otherwise the history
            // table is matched on the month and year of each posting's competência, giving the
            // codes stored for that month.
            if (mesCorrente)
            {
                sqlBase.Append("                  LEFT JOIN {1}.dbo.TIPOFUNDOPREVIDENCIA TFP ON TFP.cdFundoPrevidencia = HFP.cdFundoPrevidencia");
            }
            else
            {
                sqlBase.Append("                  LEFT JOIN {1}.dbo.TIPOFUNDOPREVIDENCIA_HISTORICO TFP ON TFP.cdFundoPrevidencia = HFP.cdFundoPrevidencia");
                sqlBase.Append("                                                                      AND TFP.nrMes = MONTH(FF.dtCompetencia)");
                sqlBase.Append("                                                                      AND TFP.nrAno = YEAR(FF.dtCompetencia)");
            }

            // Only contracts admitted on or before the date in {3} are included, whatever the
            // tipoFolha.
            sqlBase.Append("                 WHERE F.dtAdmissao <= '{3}'");

            // Normal and 13th-salary sheets filter by competência equal to {2} and drop postings
            // whose competência is after the rescission date; FolhaExtra takes tpCalculo 10 by
            // payment date between {2} and {3} with no rescission check. A tipoFolha matching no
            // case adds no filter here.
            switch (tipoFolha)
            {
                case Enums.TipoFolhaPE.Normal:
                    sqlBase.Append("                   AND FF.tpCalculo IN (1, 9)");
                    sqlBase.Append("                   AND FF.dtCompetencia = '{2}'");
                    sqlBase.Append("                   AND COALESCE(F.dtRescisao, '12/31/2999') >= FF.dtCompetencia");
                    break;
                case Enums.TipoFolhaPE.DecimoTerceiroSalario:
                    sqlBase.Append("                   AND FF.tpCalculo IN (5, 6, 7)");
                    sqlBase.Append("                   AND FF.dtCompetencia = '{2}'");
                    sqlBase.Append("                   AND COALESCE(F.dtRescisao, '12/31/2999') >= FF.dtCompetencia");
                    break;
                case Enums.TipoFolhaPE.FolhaExtra:
                    sqlBase.Append("                   AND FF.tpCalculo IN (10)");
                    sqlBase.Append("                   AND FF.dtPagamento BETWEEN '{2}' AND '{3}'");
                    break;
            }

            // Keeps only postings with a positive sqHabilitacao whose verba is a fixed code, a
            // fund code or of category P, V or D. A code added to the tipo CASE but not to this
            // list is never selected unless its category is P, V or D.
            sqlBase.Append("                   AND FF.sqHabilitacao > 0");
            sqlBase.Append("                   AND ((FF.cdVerba IN (1110, 1111, 1160, 1309, 1354, 1355, 1379, 1380, 3120, 3121, 3122, 3123, 3124, 3159))");
            sqlBase.Append("                    OR  (FF.cdVerba IN (TFP.cdVerbaBaseEmpFolFer, TFP.cdVerbaBaseEmp13Slr, TFP.cdVerbaDescEmpFolFer, ");
            sqlBase.Append("                                        TFP.cdVerbaDescEmp13Slr, TFP.cdVerbaDescFolha, TFP.cdVerbaDesc13Slr))");
            sqlBase.Append("                    OR (V.TpCategoria in ('P', 'V', 'D'))");
            sqlBase.Append("                       )");
            // FF.dtPagamento is part of the grouping, so the same verba paid on different dates
            // stays in separate RESUMO rows until the outer query sums them.
            sqlBase.Append("                 GROUP BY F.cdMatricula, F.sqContrato, F.dtAdmissao, F.cdPessoa, F.dtAdmissao,");
            sqlBase.Append("                          FF.cdverba, FF.tpCalculo, FF.dtCompetencia, FF.inRetificacao, FF.dtPagamento, ");
            sqlBase.Append("                          V.TpCategoria, TFP.cdVerbaBaseEmpFolFer, TFP.cdVerbaDescEmpFolFer, TFP.cdVerbaBaseEmp13Slr, ");
            sqlBase.Append("                          TFP.cdVerbaDescEmp13Slr, TFP.cdVerbaDescFolha, TFP.cdVerbaDesc13Slr) ");
            sqlBase.Append("          SELECT {0} as cdEmpresa,");
            sqlBase.Append("                 P.nrCPF AS CPFServidor,");
            sqlBase.Append("                 A.cdMatricula,");
            sqlBase.Append("                 A.sqContrato,");
            sqlBase.Append("                 A.dtAdmissao AS DataAdmissao,");
            sqlBase.Append("                 COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,");
            sqlBase.Append("                 FFH.cdCargo,");
            // The numeric value of tipoFolha is written into the text as a literal, so the query
            // text differs per sheet kind.
            sqlBase.Append("                 " + (int)tipoFolha + " AS TipoFolha,");

            // Each sum is multiplied by the retificacao sign; the servidor base and IR base use
            // vlrBase (VlBaseCalculo), while both patronal columns use vlrTotal (VlMensal).
            sqlBase.Append("                 CASE WHEN A.tipo = 1 THEN SUM(A.vlrBase * A.retificacao) ELSE 0 END BaseCalcPrevServidor,");
            sqlBase.Append("                 CASE WHEN A.tipo = 2 THEN SUM(A.vlrTotal * A.retificacao) ELSE 0 END BaseCalcPrevPatronal,");
            sqlBase.Append("                 CASE WHEN A.tipo = 3 THEN SUM(A.vlrTotal * A.retificacao) ELSE 0 END ValorDescPrevPatronal,");
            sqlBase.Append("                 CASE WHEN A.tipo = 4 THEN SUM(A.vlrBase * A.retificacao) ELSE 0 END BaseCalculoIR");
            sqlBase.Append("            FROM RESUMO A");
            sqlBase.Append("           INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = A.cdPessoa");
            // Only the header with the highest tpRegistro for the contract and competência is
            // joined, so several header records for one month do not multiply rows; cdCargo and
            // the vínculo come from that header.
            sqlBase.Append("           INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = A.cdMatricula");
            sqlBase.Append("                                                       AND FFH.sqContrato = A.sqContrato");
            sqlBase.Append("                                                       AND FFH.dtCompetencia = A.dtCompetencia");
            sqlBase.Append("                                                       AND FFH.tpRegistro = (SELECT TOP 1 FFH1.tpRegistro");
            sqlBase.Append("                                                                               FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1");
            sqlBase.Append("                                                                              WHERE FFH1.cdMatricula = FFH.cdMatricula");
            sqlBase.Append("                                                                                AND FFH1.sqContrato = FFH.sqContrato");
            sqlBase.Append("                                                                                AND FFH1.dtCompetencia = FFH.dtCompetencia");
            sqlBase.Append("                                                                              ORDER BY FFH1.tpRegistro DESC)");
            // The inner join drops rows whose header vínculo has no VINCULOEMPREGATICIO row; the
            // mapping table below is a LEFT JOIN, so an unmapped vínculo yields TipoVinculo -1
            // through the COALESCE.
            sqlBase.Append("           INNER JOIN {1}.dbo.VINCULOEMPREGATICIO VE ON VE.cdVinculoEmpregaticio = FFH.cdVinculoEmpregaticio");
            sqlBase.Append("            LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.cdVinculoEmpregaticio");
            // FFI finds the same verba, competência and rectification flag posted under tpCalculo
            // 1 or 6. The WHERE keeps a RESUMO row only if its own tpCalculo is 1 or 6 and equals
            // FFI's, or if no such posting exists, so a tpCalculo 9 row survives only without a
            // 1/6 counterpart.
            sqlBase.Append("            LEFT JOIN {1}.dbo.FICHAFINANCEIRA FFI ON FFI.cdMatricula = A.cdMatricula");
            sqlBase.Append("                                                 AND FFI.sqContrato = A.sqContrato");
            sqlBase.Append("                                                 AND FFI.dtCompetencia = A.dtCompetencia");
            sqlBase.Append("                                                 AND FFI.inRetificacao = A.inRetificacao");
            sqlBase.Append("                                                 AND FFI.cdVerba = A.cdVerba");
            sqlBase.Append("                                                 AND FFI.sqHabilitacao > 0");
            sqlBase.Append("                                                 AND FFI.tpCalculo IN (1, 6)");
            // FFC finds a tpCalculo 10 posting of the same verba with a different rectification
            // flag, paid from the competência date through the day before one month later; any
            // match removes the RESUMO row via the FFC.cdMatricula IS NULL test. A competência on
            // the first of a month gives a window covering that whole month.
            sqlBase.Append("            LEFT JOIN {1}.dbo.FICHAFINANCEIRA FFC ON FFC.cdMatricula = A.cdMatricula");
            sqlBase.Append("                                                 AND FFC.sqContrato = A.sqContrato");
            sqlBase.Append("                                                 AND FFC.dtPagamento BETWEEN A.dtCompetencia AND DATEADD(D, -1, DATEADD(M, 1, A.dtCompetencia))");
            sqlBase.Append("                                                 AND FFC.inRetificacao<> A.inRetificacao");
            sqlBase.Append("                                                 AND FFC.sqHabilitacao > 0");
            sqlBase.Append("                                                 AND FFC.cdVerba = A.cdVerba");
            sqlBase.Append("                                                 AND FFC.tpCalculo IN (10)");
            sqlBase.Append("           WHERE (((A.tpCalculo <> 9) AND (A.tpCalculo = FFI.tpCalculo)) OR (FFI.cdVerba IS NULL))");
            sqlBase.Append("             AND  (FFC.cdMatricula IS NULL)");
            // A.tipo must stay in the GROUP BY because the CASE expressions read it outside the
            // SUM, and it is what keeps the four value columns in separate rows.
            sqlBase.Append("           GROUP BY P.nrCPF, A.cdMatricula, A.sqContrato, TVGP.cdTipoVinculo, A.dtAdmissao, FFH.cdCargo, A.tipo");
            // Ordinal ordering: CPFServidor, cdMatricula, sqContrato, then BaseCalcPrevServidor;
            // adding or moving select columns changes what these positions mean.
            sqlBase.Append("           ORDER BY 2, 3, 4, 9");

            return sqlBase.ToString();
        }

        /// <summary>
        /// Returns a query giving, per contract and verba, the largest vlComplemento among the rate
        /// verbas, placed in aliqPatronal or aliqServidor according to which list holds the verba.
        /// Every verba the WHERE admits is in at least one list. Unlike the base query there is no
        /// CTE, no rectification sign and no FFI/FFC exclusion.
        /// </summary>
        public static string SQL_FolhaPagamento_Aliquota(Enums.TipoFolhaPE tipoFolha, bool mesCorrente)
        {
            StringBuilder sqlBase = new StringBuilder();

            sqlBase.Append(" SELECT {0} as cdEmpresa,");
            sqlBase.Append("        P.nrCPF AS CPFServidor,");
            sqlBase.Append("        F.cdMatricula,");
            sqlBase.Append("        F.sqContrato,");
            sqlBase.Append("        F.dtAdmissao AS DataAdmissao,");
            sqlBase.Append("        COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,");
            sqlBase.Append("        FFH.cdCargo,");
            sqlBase.Append("         " + (int)tipoFolha + " AS TipoFolha,");
            // FF.cdVerba and the TFP code columns can be read outside MAX here because all of them
            // are in the GROUP BY.
            sqlBase.Append("        CASE WHEN (FF.cdVerba IN (1075, 1258, 1259, 1347, 1354, 1355, ");
            sqlBase.Append("                                  TFP.cdVerbaDescEmpFolFer,");
            sqlBase.Append("                                  TFP.cdVerbaDescEmp13Slr)) THEN Max(FF.vlComplemento) ELSE '0' END AS aliqPatronal,");
            sqlBase.Append("        CASE WHEN (FF.cdVerba IN (1110, 1111, ");
            sqlBase.Append("                                  TFP.cdVerbaDescFolha,");
            sqlBase.Append("                                  TFP.cdVerbaDesc13Slr)) THEN Max(FF.vlComplemento) ELSE '0' END AS aliqServidor");
            sqlBase.Append("   FROM {1}.dbo.FUNCIONARIO F");
            sqlBase.Append("  INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa");
            sqlBase.Append("  INNER JOIN {1}.dbo.FICHAFINANCEIRA FF ON F.cdMatricula = FF.cdMatricula");
            sqlBase.Append("                                       AND F.SqContrato = FF.SqContrato");
            sqlBase.Append("  INNER JOIN {1}.dbo.VERBA V ON V.cdVerba = FF.cdVerba");
            sqlBase.Append("  INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = FF.cdMatricula");
            sqlBase.Append("                                              AND FFH.sqContrato = FF.sqContrato");
            sqlBase.Append("                                              AND FFH.dtCompetencia = FF.dtCompetencia");
            // Same highest-tpRegistro header choice as in the base query; the subquery reuses the
            // alias FFH, so inside it FFH means the subquery's own table, correlated to FF rather
            // than to the outer header.
            sqlBase.Append("                                              AND FFH.tpRegistro = (SELECT TOP 1 tpRegistro");
            sqlBase.Append("                                                                      FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH");
            sqlBase.Append("                                                                     WHERE FFH.cdMatricula = FF.cdMatricula");
            sqlBase.Append("                                                                       AND FFH.sqContrato = FF.sqContrato");
            sqlBase.Append("                                                                       AND FFH.dtCompetencia = FF.dtCompetencia");
            sqlBase.Append("                                                                     ORDER BY FFH.tpRegistro DESC)");
            sqlBase.Append("  INNER JOIN {1}.dbo.VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio");
            sqlBase.Append("   LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.cdVinculoEmpregaticio");
            sqlBase.Append("   LEFT JOIN {1}.dbo.HISTORICOFUNDOPREVIDENCIA HFP ON HFP.cdMatricula = FF.cdMatricula");
            sqlBase.Append("                                                  AND HFP.sqContrato = FF.sqContrato");
            sqlBase.Append("                                                  AND FF.dtCompetencia BETWEEN HFP.dtInicio AND COALESCE(HFP.dtFim, '12/31/2999')");

            // As in the base query, mesCorrente picks the present fund codes or the ones stored
            // for the competência's month and year.
            if (mesCorrente)
            {
                sqlBase.Append("   LEFT JOIN {1}.dbo.TIPOFUNDOPREVIDENCIA TFP ON TFP.cdFundoPrevidencia = HFP.cdFundoPrevidencia");
            }
            else
            {
                sqlBase.Append("   LEFT JOIN {1}.dbo.TIPOFUNDOPREVIDENCIA_HISTORICO TFP ON TFP.cdFundoPrevidencia = HFP.cdFundoPrevidencia");
                sqlBase.Append("                                                       AND TFP.nrMes = MONTH(FF.dtCompetencia)");
                sqlBase.Append("                                                       AND TFP.nrAno = YEAR(FF.dtCompetencia)");
            }

            sqlBase.Append("  WHERE F.dtAdmissao <= '{3}'");

            // Normal uses only tpCalculo 9 and 13th salary only tpCalculo 6, where the base query
            // takes (1, 9) and (5, 6, 7); FolhaExtra uses the same payment-date window as the base
            // query.
            switch (tipoFolha)
            {
                case Enums.TipoFolhaPE.Normal:
                    sqlBase.Append("  AND FF.tpCalculo = 9");
                    sqlBase.Append("  AND FF.dtCompetencia = '{2}'");
                    break;
                case Enums.TipoFolhaPE.DecimoTerceiroSalario:
                    sqlBase.Append("  AND FF.tpCalculo = 6");
                    sqlBase.Append("  AND FF.dtCompetencia = '{2}'");
                    break;
                case Enums.TipoFolhaPE.FolhaExtra:
                    sqlBase.Append("  AND FF.tpCalculo IN (10)");
                    sqlBase.Append("  AND FF.dtPagamento BETWEEN '{2}' AND '{3}'");
                    break;
            }

            sqlBase.Append("    AND FF.sqHabilitacao > 0");
            // Here the rescission check applies to every sheet kind, FolhaExtra included,
            // comparing against each posting's competência.
            sqlBase.Append("    AND COALESCE(F.dtRescisao, '12/31/2999') >= FF.dtCompetencia");
            sqlBase.Append("    AND ((FF.cdVerba IN (1075, 1110, 1111, 1258, 1259, 1347, 1354, 1355))");
            sqlBase.Append("     OR  (FF.cdVerba IN (TFP.cdVerbaDescFolha, TFP.cdVerbaDesc13Slr, TFP.cdVerbaDescEmpFolFer, TFP.cdVerbaDescEmp13Slr)))");
            // FF.cdVerba in the grouping yields one row per verba, so a contract with both a
            // servidor and a patronal verba returns separate rows, each with one rate filled.
            sqlBase.Append("  GROUP BY P.nrCPF, F.cdMatricula, F.sqContrato, F.dtAdmissao, TVGP.cdTipoVinculo, FFH.cdCargo, FF.cdVerba, ");
            sqlBase.Append("           TFP.cdVerbaDescEmpFolFer, TFP.cdVerbaDescFolha, TFP.cdVerbaDescEmp13Slr, TFP.cdVerbaDesc13Slr ");
            // Ordered by CPFServidor, cdMatricula and sqContrato through their ordinal positions.
            sqlBase.Append("  ORDER BY 2, 3, 4");

            return sqlBase.ToString();
        }
    }
}
