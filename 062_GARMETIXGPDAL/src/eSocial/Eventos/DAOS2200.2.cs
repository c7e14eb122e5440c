/*
 * Builds data for what the class names S2200, read from a company's payroll setup. RetornaHorario
 * takes a fixed-width schedule string and turns each worked day into a row with a weekday and a
 * company-prefixed schedule code. ObterDependentes runs one SQL query for one person's dependents
 * over the payroll month that starts at the company's DtFolha. Both methods return lists of
 * dynamic rows.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.Model;
using Dapper;
using System.Data;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;
using System.Data.SqlClient;
using GARMETIX.GP.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2200 : DAOEventosNaoPeriodicosGP
    {
        public List<dynamic> RetornaHorario(Empresa empresa, int pnrDiasEscala, string pEscalaDia, int pcdHorDefault, int tpJornada)
        {
            int tof, Dias;
            DateTime dIni, dFim;
            List<dynamic> result = new List<dynamic>();

            int qDias;

            // A zero scale length is treated as a weekly cycle for the alignment search below. The
            // later loop still runs zero times in that case, so the result is empty.
            if (pnrDiasEscala == 0)
            {
                qDias = 7;
            }
            else
            {
                qDias = pnrDiasEscala;
            }
            dIni = empresa.DtFolha;
            // Walks forward from DtFolha, at most qDias days, to the first day whose day count
            // from 1900-01-01 plus 2 is divisible by qDias. With qDias 7, a day count of 5 gives
            // (5+2)%7 = 0. If nothing matches, dIni ends at dFim.
            for (dFim = dIni.AddDays(qDias); dFim > dIni; dIni = dIni.AddDays(1))
            {
                tof = ((int)(dIni - new DateTime(1900, 1, 1)).TotalDays + 2) % qDias;

                // Only dates before 1900 give a negative remainder, and this moves it into the
                // range 0 to qDias-1.
                if (tof < 0) { tof += qDias; }
                if (tof == 0) { break; }
            }

            // pEscalaDia holds one 33-character block per day: a flag character first, then a
            // 4-character schedule code. The string needs at least (pnrDiasEscala-1)*33+5
            // characters, or Substring throws.
            for (Dias = 1; Dias <= pnrDiasEscala; Dias++)
            {
                if (pEscalaDia.Substring((Dias * 33) - 33, 1) == "T")
                {
                    dynamic item = new ExpandoCustom();
                    DateTime Data = dIni;
                    Data = Data.AddDays(Dias - 1);

                    if (tpJornada == 2)
                    { item.dia = "DiaVariavel"; }
                    else
                    { item.dia = Data.DayOfWeek; }

                    // The substring is already 4 characters long, so PadLeft changes nothing. A
                    // blank code still trims to empty and takes the default branch.
                    string vhorario = pEscalaDia.Substring((Dias * 33) - 32, 4).ToString().PadLeft(4, '0');

                    if (vhorario.ToString().Trim() != "")
                    {
                        vhorario = empresa.CdEmpresa.ToString().PadLeft(4, '0') + " " + vhorario;
                    }
                    else
                    {
                        // For example, company 12 with default schedule 5 gives "0012 0005".
                        vhorario = empresa.CdEmpresa.ToString().PadLeft(4, '0') + " " + pcdHorDefault.ToString().PadLeft(4, '0');
                    }
                    item.codHorContrat = vhorario;

                    result.Add(item);
                    // A variable journey yields a single row, taken from the first worked day.
                    if (tpJornada == 2)
                    {
                        return result;
                    }

                }
            }

            return result;
        }

        public List<dynamic> ObterDependentes(Empresa empresa, double cdPessoa)
        {
            List<dynamic> result = new List<dynamic>();

            StringBuilder stbSql = new StringBuilder();

            // When DtFolha is the first of a month, dtFim is the last day of that month. Together,
            // dtIni and dtFim bound the period used by every date filter.
            DateTime dtFim = empresa.DtFolha.AddMonths(1).AddDays(-1);

            stbSql.AppendLine("SELECT CItD.CD_ITEM tpDep,");
            stbSql.AppendLine("       P.nmPessoa nmDep,");
            stbSql.AppendLine("       P.dtNascimento dtNascto,");
            stbSql.AppendLine("       P.cdPaisNascimento paisNascto,");
            stbSql.AppendLine("       P.nrCPF cpfDep,");
            stbSql.AppendLine("       (SELECT TpSexo FROM PESSOA P1 WHERE DEP.cdPessoaDependente = p1.cdpessoa) sexoDep,");
            stbSql.AppendLine("       (SELECT MAX(DV.nrIdadeLimite) ");
            stbSql.AppendLine("          FROM DependenteVerba DV");
            stbSql.AppendLine("         WHERE DV.cdPessoa = DEP.cdPessoa");
            stbSql.AppendLine("           AND DV.cdDependente = DEP.cdDependente");
            // A missing suspension date or termination date is replaced by a far-future date, so
            // open-ended records count as active.
            stbSql.AppendLine("           AND COALESCE(DV.dtSuspensao, '12/31/2999') >= @dtIni");
            stbSql.AppendLine("           AND COALESCE(F.dtRescisao, '01/01/2999') >= @dtIni");
            stbSql.AppendLine("           AND DV.cdVerba = 1158) depIRRF,");
            stbSql.AppendLine("       (SELECT MAX(DV.nrIdadeLimite) ");
            stbSql.AppendLine("          FROM DependenteVerba DV");
            stbSql.AppendLine("         WHERE DV.cdPessoa = DEP.cdPessoa");
            stbSql.AppendLine("           AND DV.cdDependente = DEP.cdDependente");
            stbSql.AppendLine("           AND COALESCE(DV.dtSuspensao, '12/31/2999') >= @dtIni");
            stbSql.AppendLine("           AND COALESCE(F.dtRescisao, '01/01/2999') >= @dtIni");
            stbSql.AppendLine("           AND DV.cdVerba IN (1004, 1166)) depSF,");
            // depPlan counts the plan-beneficiary records that overlap the period, not distinct
            // plans.
            stbSql.AppendLine("       (SELECT COUNT(*) ");
            stbSql.AppendLine("          FROM PlanoBeneficiarioDep PBD");
            stbSql.AppendLine("         WHERE PBD.cdPessoa = DEP.cdPessoa");
            stbSql.AppendLine("           AND PBD.cdPessoaDep = DEP.cdPessoaDependente");
            stbSql.AppendLine("           AND PBD.dtInclusao <= @dtFim");
            stbSql.AppendLine("           AND COALESCE(PBD.dtFim, '12/31/2999') >= @dtIni) depPlan");
            stbSql.AppendLine("  FROM DEPENDENTE DEP");
            stbSql.AppendLine(" INNER JOIN PESSOA P ON P.cdPessoa = DEP.cdPessoaDependente");
            stbSql.AppendLine(" INNER JOIN FUNCIONARIO F ON F.cdPessoa = DEP.cdPessoa");
            stbSql.AppendLine(" INNER JOIN GrauDependencia GD ON GD.cdGrauDependencia = DEP.cdGrauDependencia");
            // The LEFT JOIN keeps dependents whose dependency degree has no matching item in the
            // other database; tpDep is null for them.
            stbSql.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem CItD ON CItD.ID = GD.cdGrauDependencia_eSocial");
            stbSql.AppendLine(" WHERE DEP.cdPessoa = @cdPessoa");
            stbSql.AppendLine("   AND ((DEP.dtInicioRelacao <= @dtFim) OR (DEP.dtInicioRelacao IS NULL))");
            stbSql.AppendLine("   AND COALESCE(DEP.dtFimRelacao, '12/31/2999') >= @dtIni");
            stbSql.AppendLine("   AND P.DtNascimento <= @dtFim");

            using (IDbConnection conn = Conexoes.ObterConexao(empresa.CdEmpresa).Connection)
            {
                conn.Open();
                // Each row becomes a dynamic object whose property names are the column aliases
                // above. The using block disposes the connection after the rows are listed.
                result = conn.Query<dynamic>(stbSql.ToString(), new { dtIni = empresa.DtFolha, dtFim = dtFim, cdPessoa = cdPessoa }).ToList();
            }

            return result;

        }
    }
}
