/*
 * Builds the international-organization part of an S1000 employer record from a dynamic event,
 * copying only the exemption-agreement indicator when the source has one.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S1000;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        private static TInfoEmpregadorInfoOrgInternacional PreencherOrgInternacional(dynamic eventoProcessar)
        {
            TInfoEmpregadorInfoOrgInternacional orgInternacional = new TInfoEmpregadorInfoOrgInternacional();

            // When any level of this chain is missing, the method still returns a new, empty
            // object rather than null.
            if (eventoProcessar.infoEmpregador?.infoCadastro?.infoOrgInternacional != null)
            {
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.infoEmpregador.infoCadastro.infoOrgInternacional.indAcordoIsenMulta))
                {
                    orgInternacional.indAcordoIsenMulta = eventoProcessar.infoEmpregador.infoCadastro.infoOrgInternacional.indAcordoIsenMulta;
                }
            }

            return orgInternacional;
        }
    }
}
