/*
 * Builds a partial class member that assembles the dynamic TSV alteration block from two optional
 * lookups by company, registration and contract, adding the elected-mandate and intern sections
 * only when data exists.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2306 : DAOEventosNaoPeriodicosGP
    {
        private dynamic ObterInfoTSVAlteracao(int cdMatricula, int sqContrato)
        {
            dynamic s2306InfoTSVAlteracao = new ExpandoCustom();


            // The mandate section is added only when this lookup returns a record, so it may be
            // absent.
            var infoMandElet = ObterDadosMandElet(_empresa.CdEmpresa, cdMatricula, sqContrato);

            if (infoMandElet != null)
            {
                s2306InfoTSVAlteracao.infoMandElet = ObterInfoMandElet(infoMandElet);
            }

            var estagiario = ObterDadosEstagiario(_empresa.CdEmpresa, cdMatricula, sqContrato);
             

            if (estagiario != null)
            {
                // The intern object is assigned first because the institution, agency and
                // supervisor parts are set on it right after.
                s2306InfoTSVAlteracao.infoEstagiario = ObterInfoEstagiario(estagiario);
                s2306InfoTSVAlteracao.infoEstagiario.instEnsino = ObterInstEnsino(estagiario);
                s2306InfoTSVAlteracao.infoEstagiario.ageIntegracao = ObterAgeIntegracao(estagiario);
                s2306InfoTSVAlteracao.infoEstagiario.supervisorEstagio = ObterSupervisorEstagio(estagiario);

            }

            // When neither lookup finds data, the returned object has no members.
            return s2306InfoTSVAlteracao;
        }
    }
}
