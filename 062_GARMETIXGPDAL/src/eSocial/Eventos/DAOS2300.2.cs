/*
 * Loads the worker rows for this event with a single Dapper query on the company's connection,
 * then enriches each dynamic row through the _DAOS2200 helpers with dependents, work schedules,
 * leave, optional employment-succession data and a cadIni flag. The date parameters depend on
 * whether a specific registration or contract was requested.
 */
using GARMETIX.GP.AcessoDados;

using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using GARMETIX.GP.Utils;
using GARMETIX.Extrator.DAL;
using System.Data.SqlTypes;
using System.Data.SqlClient;
using System.ComponentModel.Design;
using Dapper;
using GARMETIX.GP.AcessoDados.Bancos;


namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2300: DAOEventosNaoPeriodicosGP
    {

        private List<object> ObterDadosTrabalhador(Empresa empresa, int cdMatricula, int sqContrato)


        {
            // True only when both cdMatricula and sqContrato are zero or negative; for example,
            // (0, 0) gives true and (123, 0) gives false.
            var dadosAdmissao = (cdMatricula > 0 || sqContrato > 0) == false;
            var ret = new List<object>();
            var sqlTrabalhadores = ObterSQLBuscaTrabalhador(empresa.AmbienteESocial, cdMatricula, sqContrato);
            DateTime dtFinal = DateTime.MinValue;
            DateTime dtInicial = daoESocialParametrosExtrator.ObterDataInicioNaoPeriodicos(empresa.AmbienteESocial);
            if (dadosAdmissao)
            {
                // In this case both dates equal the start-of-use date for non-periodic events.
                dtFinal = dtInicial;
            }
            else
            {
                // DtFolha plus one month minus one day; a DtFolha on the first of a 30-day month
                // lands on the 30th.
                dtFinal = empresa.DtFolha.AddMonths(1).AddDays(-1);
            }
            using (IDbConnection conn = ((BancoBase)Conexoes.ObterConexao(_empresa.CdEmpresa)).Connection)
            {
                conn.Open();
                // Each row comes back as a dynamic object, and the anonymous-object property names
                // must match the SQL placeholders; dataInicio receives dtFinal.
                ret = conn.Query(sqlTrabalhadores.ToString(), new
                {
                    cdEmpresa = empresa.CdEmpresa,
                    dataFinal = _empresa.DtFolha,
                    dataInicio = dtFinal,
                    cdMatricula = cdMatricula,
                    sqContrato = sqContrato,
                    dataInicioUso = dtInicial
                }
                    )
                    .ToList();
            }

            foreach (dynamic rt in ret)
            {
                double cdPessoa = rt.cdPessoa;
                int nrDiasEscala = rt.nrDiasEscala;
                string escalaDia = rt.escalaDia;
                int codHorContrat = rt.codHorContrat;
                // Dependents are looked up by the row's cdPessoa, while schedules and leave use
                // contract fields of the same row.
                rt.Dependentes = _DAOS2200.ObterDependentes(_empresa, cdPessoa);
                rt.Horarios = _DAOS2200.RetornaHorario(_empresa, rt.nrDiasEscala, rt.escalaDia, rt.codHorContrat, rt.tpJornada);
                rt.afastamento = _DAOS2200.ObterAfastamento(rt.cdEmpresa, rt.cdMatricula, rt.sqContrato, dtInicial);
                // Succession data is attached only when the helper approves the row; otherwise the
                // row has no sucessaoVinc member.
                if (_DAOS2200.DeveGerarDadosDeSucessaoVinculoTrabalhista(rt))
                {
                    var sucessaoVinc = _DAOS2200.ObterSucessaoVinculo(_empresa, rt.cdMatricula, rt.sqContrato);
                    rt.sucessaoVinc = sucessaoVinc;

                }

                bool ehCadIni = _DAOS2200.EhCadIni(rt, _empresa.AmbienteESocial);
                // The flag is stored as "S" or "N".
                rt.cadIni = ehCadIni ? "S" : "N";
            }

            // An empty query result returns an empty list.
            return ret;
        }
    }
}
