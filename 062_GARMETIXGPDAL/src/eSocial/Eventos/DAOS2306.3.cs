/*
 * Builds the intern's data as a dynamic object, copying five fields straight from the input and
 * filling the three nested groups through helper methods.
 */
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2306 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Obtem as informacoes do estagiario
        /// </summary>
        private dynamic ObterInfoEstagiario(dynamic dados)
        {
            dynamic dadosInfoEstagiario = new ExpandoCustom();

            // These values are copied as they are, with no checks or conversion.
            dadosInfoEstagiario.natEstagio = dados.natEstagio;
            dadosInfoEstagiario.nivEstagio = dados.nivEstagio;
            dadosInfoEstagiario.areaAtuacao = dados.areaAtuacao;
            dadosInfoEstagiario.nrApol = dados.nrApol;
            dadosInfoEstagiario.dtPrevTerm = dados.dtPrevTerm;
            // Each nested group is built by a helper that gets the whole input object, not a part
            // of it.
            dadosInfoEstagiario.instEnsino = ObterInstEnsino(dados);
            dadosInfoEstagiario.ageIntegracao = ObterAgeIntegracao(dados);
            dadosInfoEstagiario.supervisorEstagio = ObterSupervisorEstagio(dados);

            return dadosInfoEstagiario;
        }
    }
}
