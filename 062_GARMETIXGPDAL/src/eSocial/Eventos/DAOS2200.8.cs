/*
 * Builds two pieces of employee data from the company database: the working-hours entry for a
 * 12x36 schedule and the start date of an employee's assignment recorded in HistoricoCedencia. The
 * schedule path reads a fixed-width detail string and takes an hour-table code from it. It then
 * queries the Horario table and formats the stored times into a text description. The assignment
 * path filters HistoricoCedencia against the company's payroll date and exposes the earliest start
 * date. Each query opens its own connection through Conexoes for the company code.
 */
using Dapper;
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2200 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Scans the detail string in 33-character blocks, one per day, and stops at the first day
        /// whose block starts with "T", returning a one-item list for that day. When no day is
        /// flagged the list is empty. The string must hold at least diasEscala*33 characters, or
        /// Substring throws.
        /// </summary>
        private List<object> ObterHorarioJornada12X36(Empresa empresa, int diasEscala, string detalhamentoEscala, int codigoHorarioPadrao)
        {
             List<object> horariodia = new List<object>();

            for (int dia = 1; dia <= diasEscala; dia++)
            {
                // Day 1 reads offset 0 and day 2 reads offset 33, so the flag is the first
                // character of each block.
                if (detalhamentoEscala.Substring((dia * 33) - 33, 1) == "T")
                {
                    dynamic horario = new ExpandoCustom();
                    horario.dia = "DiaVariavel";
                    horario.codHorContrat = ObterCodigoHorario(detalhamentoEscala, dia, codigoHorarioPadrao);
                    horario.DescricaoHorario = ObterDescricaoHorario(empresa, horario.codHorContrat);
                    horariodia.Add(horario);
                    return horariodia;
                }
            }
            return horariodia;
        }

        /// <summary>
        /// The code is the four characters that follow the day's flag, for example offsets 34 to 37
        /// for day 2. "0012" parses to 12, while "0000" or all blanks fall back to
        /// codigoHorarioPadrao. Non-digit text makes int.Parse throw.
        /// </summary>
        private int ObterCodigoHorario(string detalhamentoEscala, int dia, int codigoHorarioPadrao)
        {
            string retorno = detalhamentoEscala.Substring((dia * 33) - 32, 4).ToString().PadLeft(4, '0');
            if (!string.IsNullOrWhiteSpace(retorno) && retorno != "0000")
                return int.Parse(retorno);
            else
                return codigoHorarioPadrao;
        }

        private string ObterDescricaoHorario(Empresa empresa, int codigoHorario)
        {
            var horario = ObterHorarioPorCodigo(empresa, codigoHorario);
            // Times are stored as HHMM integers, and the custom format copies the colon literally,
            // so 830 becomes "08:30" and 1730 becomes "17:30". If no Horario row matched, horario
            // is null and this member access throws.
            var HrEntrada = ((short)horario.HrEntrada).ToString("00:00");
            var HrInicioIntervalo = ((short)horario.HrInicioIntervalo).ToString("00:00");
            var HrFimIntervalo = ((short)horario.HrFimIntervalo).ToString("00:00");
            var HrSaida = ((short)horario.HrSaida).ToString("00:00");
            StringBuilder buildScript = new StringBuilder();
            string buildScriptStr = @" Entra:{0} Intervalo(De):{1} Até:{2} Saida:{3} ";
            buildScript.AppendFormat(buildScriptStr, HrEntrada, HrInicioIntervalo, HrFimIntervalo, HrSaida);
            return buildScript.ToString();
        }

        /// <summary>
        /// Returns the first matching row as a dynamic with the four time columns, or null when the
        /// code has no row.
        /// </summary>
        private dynamic ObterHorarioPorCodigo(Empresa empresa, int codigoHorario)
        {
            StringBuilder strSQL = new StringBuilder();
            List<object> ret = new List<object>();

            strSQL.AppendLine("SELECT H.HrEntrada HrEntrada,");
            strSQL.AppendLine("       H.HrInicioIntervalo HrInicioIntervalo,");
            strSQL.AppendLine("       H.HrFimIntervalo HrFimIntervalo,");
            strSQL.AppendLine("       H.HrSaida HrSaida");
            strSQL.AppendLine("  FROM Horario AS H WITH(NOLOCK)");
            strSQL.AppendLine(" WHERE H.CdHorario = @codigoHoraio");

            using (IDbConnection cn = Conexoes.ObterConexao(empresa.CdEmpresa).Connection)
            {
                cn.Open();
                {
                    ret = cn.Query<dynamic>(strSQL.ToString(), new { codigoHoraio = codigoHorario }).ToList();
                }
            }
            return ret.FirstOrDefault();
        }

        /// <summary>
        /// Wraps the start date under dtIniCessao; it holds DateTime.MinValue when no qualifying
        /// row exists.
        /// </summary>
        private dynamic ObterCessao(Empresa empresa, int cdMatricula, int sqContrato)
        {
            dynamic expando = new ExpandoCustom();
            expando.dtIniCessao = ObterDataInicio(empresa, cdMatricula, sqContrato);
            return expando;
        }

        private DateTime ObterDataInicio(Empresa empresa, int cdMatricula, int sqContrato)
        {
            //Obtém as cessões
            var retorno = ObterCessoesFuncionario(empresa, cdMatricula, sqContrato);

            //Valida se encontrou cessão  
            if (retorno != null && !retorno.Any())
                return DateTime.MinValue;

            // The first row is the earliest start because the query orders by dtInicio.
            return ((dynamic)retorno.First()).dtIniCessao;
        }

        private List<object> ObterCessoesFuncionario(Empresa empresa, int cdMatricula, int sqContrato)
        {
            StringBuilder strSQL = new StringBuilder();
            List<object> ret = new List<object>();

            //Identifica mês e ano da folha
            int mesSeguinteFolha = empresa.DtFolha.Month;
            int anoSeguinteFolha = empresa.DtFolha.Year;

            strSQL.AppendLine("SELECT H.dtInicio AS dtIniCessao ");
            strSQL.AppendLine("FROM HistoricoCedencia AS H WITH(NOLOCK) ");
            strSQL.AppendLine("WHERE  H.inCedido = 0 ");
            strSQL.AppendLine("AND (H.cdMatricula = @matricula AND H.sqContrato = @contrato) ");
            // Month and year are compared separately. With the payroll in month 3 of year Y, an
            // end in month 5 of Y matches, but an end in month 2 of Y+1 does not. Rows with a null
            // dtFim never match.
            strSQL.AppendLine("AND ((MONTH(H.dtFim) > @mesFolha) AND (YEAR(H.dtFim) >= @anoFolha)) ");
            strSQL.AppendLine("ORDER BY H.dtInicio");

            using (IDbConnection cn = Conexoes.ObterConexao(empresa.CdEmpresa).Connection)
            {
                cn.Open();
                {
                    ret = cn.Query<dynamic>(strSQL.ToString(), new { mesFolha = mesSeguinteFolha, anoFolha = anoSeguinteFolha, matricula = cdMatricula, contrato = sqContrato }).ToList();
                }
            }
            return ret;
        }
    }
}
