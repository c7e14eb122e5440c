/*
 * Builds the data for an S2205 event by handing the work to another DAO chosen per worker. It
 * first asks DAOFuncionario whether the worker identified by company, matricula and contract
 * sequence is "sem vínculo". That answer picks DAOS2200 or DAOS2300. The retification indicator is
 * passed along unchanged.
 */
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using System.Collections.Generic;
namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public class DAOS2205 : DAOEventosNaoPeriodicosGP
    {
        private readonly IConexoesExtrator conexoesExtrator;
        public DAOS2205(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator) : base (conexoes)
        {
            this.conexoesExtrator = conexoesExtrator;
        }
        private IndicacaoRetificacao _indRetif;
        public List<object> ObterDadosEvento(ChaveS2205 chave, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original)
        {
            _indRetif = indRetif;
            // A worker who is not "sem vínculo" goes to DAOS2200. Otherwise the data comes from
            // DAOS2300.
            if (!ehTrabalhadorSemVinculo(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato))
            {
                var daoS2200 = new DAOS2200(Conexoes, conexoesExtrator);
                return daoS2200.ObterDadosEvento(chave, _indRetif);
            }
            else
            {
                var daoS2300 = new DAOS2300(Conexoes, conexoesExtrator);
                return daoS2300.ObterDadosEvento(chave, _indRetif);
            }
        }
        private bool ehTrabalhadorSemVinculo(int cdEmpresa, int cdMatricula, int sqContrato)
        {
            // A new DAOFuncionario is built on each check, sharing this DAO's connections.
            var daoFuncionario = new DAOFuncionario(Conexoes, conexoesExtrator);
            return daoFuncionario.EhTrabalhadorSemVinculo(cdEmpresa, cdMatricula, sqContrato);
        }
    }
}
