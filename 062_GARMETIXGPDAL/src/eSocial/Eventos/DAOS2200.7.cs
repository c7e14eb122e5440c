/*
 * Builds data for the S-2200 event: a first-job flag, the fixed salary of a dismissed employee
 * taken from the payroll header of the dismissal month, and a text description of the work
 * schedule. HeNecessarioObterValorSalarioFuncionarioRecendido checks whether the dismissal month
 * falls before the payroll date. ObterValorSalarioFuncionarioRecindido opens a connection for the
 * company and runs the query built by ObterSQLSalarioFuncionarioDesligado. The schedule text flows
 * from ObterValorCampodscJorn through ObterHorarios to a builder chosen by journey type, which
 * aligns a start date to the scale cycle and reads one block of the detailing string per day.
 */
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Model;
using Dapper;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System.Data.OleDb;
using System.Data.Common;
using GARMETIX.GP.Utils;
using GARMETIX.GP.AcessoDados.Bancos;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2200 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Returns null for initial registration; otherwise "S" only when the CAGED admission code
        /// is 10 and the admission type is 1, else "N".
        /// </summary>
        private dynamic ObterIndPriEmpr(bool ehCadIni, dynamic item)
        {
            if (ehCadIni)
                return null;

            return (item.cdAdmissaoCAGED == 10) && (item.tpAdmissao == 1) ? "S" : "N";
        }

        public bool HeNecessarioObterValorSalarioFuncionarioRecendido(DateTime dataFolha, DateTime? dataRecisao)
        {
            if (dataRecisao == null || dataRecisao == DateTime.MinValue)
                return false;

            // Compares the first day of the dismissal month with the payroll date: a dismissal on
            // the 20th, with payroll dated the first of the next month, gives true; payroll on the
            // first of the same month is equal and gives false.
            return new DateTime(dataRecisao.Value.Year, dataRecisao.Value.Month, 1) < dataFolha;
        }

        private decimal ObterValorSalarioFuncionarioRecindido(int cdEmpresa, int cdMatricula, int sqContrato, DateTime dtDeslig)
        {
            // Normalized to the first of the month so it matches the month-level dtCompetencia
            // column.
            DateTime dtRef = new DateTime(dtDeslig.Year, dtDeslig.Month, 1);

            IEnumerable<dynamic> lstRetorno = new List<dynamic>();

            decimal vlSimuladoFx = 0m;
            using (IDbConnection con = conexoesGP.ObterConexao(cdEmpresa).Connection)
            {
                var sqlFinanceiro = ObterSQLSalarioFuncionarioDesligado();

                con.Open();
                // ToList materializes the rows before the using block disposes the connection.
                lstRetorno = con.Query<dynamic>(sqlFinanceiro.ToString(), new { cdEmpresa, cdMatricula, sqContrato, dtRef }).ToList();
            }

            if (lstRetorno != null && lstRetorno.Any())
            {
                // With no matching header the result stays 0.
                vlSimuladoFx = lstRetorno.First().vrSalFx;
            }

            return vlSimuladoFx;
        }

        private StringBuilder ObterSQLSalarioFuncionarioDesligado()
        {
            StringBuilder sql = new StringBuilder();

            // Prefers vlSalarioFixo when it is non-zero, else vlSalarioFaixa; the WHERE clause
            // keeps only rows where one of them is positive, and the ordering picks the highest
            // tpRegistro.
            sql.AppendLine("SELECT TOP(1) ISNULL (case isnull(FFH.vlSalarioFixo,0) when 0 then FFH.vlSalarioFaixa else FFH.vlSalarioFixo end, 0) AS vrSalFx");
            sql.AppendLine("   FROM FichaFinanceiraHeader FFH");
            sql.AppendLine("  WHERE FFH.cdMatricula = @cdMatricula");
            sql.AppendLine("    AND FFH.sqContrato = @sqContrato");
            sql.AppendLine("    AND FFH.dtCompetencia = @dtRef");
            sql.AppendLine("    AND ((FFH.vlSalarioFixo IS NOT NULL AND FFH.vlSalarioFixo > 0) OR (FFH.vlSalarioFaixa IS NOT NULL AND FFH.vlSalarioFaixa > 0))");
            sql.AppendLine("  ORDER BY FFH.tpRegistro DESC");

            return sql;
        }

        private string ObterValorCampodscJorn(Empresa empresa, int diasEscala, string detalhamentoEscala, int codigoHorarioPadrao, int tpJornada)
        {
            string jornada = string.Empty;

            var horarios = ObterHorarios(empresa, diasEscala, detalhamentoEscala, codigoHorarioPadrao, tpJornada);
            foreach (dynamic horario in horarios)
            {
                // Each day adds "weekday (description); ", so the result keeps a trailing
                // separator and is empty when there are no days.
                jornada += string.Format("{0} ({1}); ", GARMETIX.GP.Utils.GPUtils.ObterDiaSemanaEmPtBr(horario.dia), horario.DescricaoHorario);
            }

            return jornada;
        }

        private List<dynamic> ObterHorarios(Empresa empresa, int diasEscala, string detalhamentoEscala, int codigoHorarioPadrao, int tpJornada)
        {
            List<dynamic> horarios = new List<dynamic>();

            //2 - Regime de 12 (doze) horas de trabalho intercaladas por 36 (trinta e seis) horas de descanso
            if (tpJornada == 2)
            {
                // Journey type 2 uses the 12x36 builder; every other value uses the general one.
                horarios = ObterHorarioJornada12X36(empresa, diasEscala, detalhamentoEscala, codigoHorarioPadrao);
            }
            //Todos: Regra antiga
            else
            {
                horarios = ObterHorarioJornadaGeral(empresa, diasEscala, detalhamentoEscala, codigoHorarioPadrao);
            }

            return horarios;
        }

        private List<dynamic> ObterHorarioJornadaGeral(Empresa empresa, int diasEscala, string detalhamentoEscala, int codigoHorarioPadrao)
        {
            // Zero days is treated as a seven-day week.
            if (diasEscala == 0)
                diasEscala = 7;

            // The loop below moves the start forward from DtFolha until (days since the reference
            // date + 2) mod diasEscala is 0, taking at most diasEscala steps; with 7 this stops on
            // a Saturday.
            DateTime inicioSemana = empresa.DtFolha;

            // aplica o deslocamento pra ficar apontando pro fim da semana
            DateTime final = inicioSemana.AddDays(diasEscala);

            // enquanto não chegar o final da semana
            while (final > inicioSemana)
            {
                // calcula a diferença de dias computados em relação a uma data de referência "arbitrária"
                int cnt = ((int)(inicioSemana - new DateTime(1900, 1, 1)).TotalDays + 2) % diasEscala;

                // se negativo...
                if (cnt < 0)
                    // faz o ajuste para que seja positivo
                    cnt += diasEscala;

                // quando a diferença for igual a 0 (zero), para o loop
                if (cnt == 0)
                    break;

                // avança 1 dia
                inicioSemana = inicioSemana.AddDays(1);
            }

            var horarios = new List<dynamic>();
            for (int i = 1; i <= diasEscala; i++)
            {
                // Each day takes a 33-character block whose first character is its situation code:
                // day 3 reads offset 66. A string shorter than 33*(diasEscala-1)+1 characters
                // makes Substring throw.
                var detalhe = detalhamentoEscala.Substring((i * 33) - 33, 1);
                var descricaoHorario = GARMETIX.GP.Utils.GPUtils.ObterDescricaoSituacao(detalhe);

                dynamic horario = new ExpandoCustom();
                horario.dia = inicioSemana.AddDays(i - 1).DayOfWeek.ToString();
                horario.codHorContrat = ObterCodigoHorario(detalhamentoEscala, i, codigoHorarioPadrao);
                // Days marked "T" show the description of their contracted schedule code; other
                // days show the situation description.
                horario.DescricaoHorario = (detalhe == "T") ? ObterDescricaoHorario(empresa, horario.codHorContrat) : descricaoHorario;

                horarios.Add(horario);
            }

            return horarios;
        }
    }
}
