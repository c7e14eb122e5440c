/*
 * Builds the dynamic complementary-information object for a worker contract, identified by
 * registration and contract sequence, always attaching assigned-worker data and adding the intern
 * and elected-mandate sections only when their lookups return data.
 */
using System;
using GARMETIX.Extrator.DAL;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2300 : GARMETIX.eSocial.GP.DAL.DAOEventosNaoPeriodicosGP
    {
        private Object ObterInfoTSVInicio(int cdMatricula, int sqContrato)
        {
            dynamic ret = new GARMETIX.GP.Utils.ExpandoCustom();
            ret = new GARMETIX.GP.Utils.ExpandoCustom();

            ret.infoComplementares = new GARMETIX.GP.Utils.ExpandoCustom();

            // Assigned unconditionally, so the member exists even when the lookup yields nothing.
            ret.infoComplementares.infoTrabCedido = ObterDadosInfTrabCedido(cdMatricula, sqContrato);

            var infoEstagiario = ObterDadosEstagiario(_empresa.CdEmpresa, cdMatricula, sqContrato);
            if (infoEstagiario != null)
            {

                // The object returned here is the one the next three lines attach to, so this
                // assignment must come first.
                ret.infoComplementares.infoEstagiario = ObterInfoEstagiario(infoEstagiario);
                ret.infoComplementares.infoEstagiario.instEnsino = ObterInstEnsino(infoEstagiario);
                ret.infoComplementares.infoEstagiario.ageIntegracao = ObterAgeIntegracao(infoEstagiario);
                ret.infoComplementares.infoEstagiario.supervisorEstagio = ObterSupervisorEstagio(infoEstagiario);

            }

            var infoMandElet = ObterDadosMandElet(_empresa.CdEmpresa, cdMatricula, sqContrato);
            // Without mandate data, infoMandElet is never created on the result.
            if (infoMandElet != null)
            {
                ret.infoComplementares.infoMandElet = ObterInfoMandElet(infoMandElet);
            }

            return ret;
        }
    }
}
