/*
 * Maps the international-organization data of a dynamic S-1000 event into a
 * TInfoEmpregadorInfoOrgInternacional layout object for the S1_00_00 handler.
 */
using System.Runtime.CompilerServices;
using Dapper;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    internal partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        #region Preenche Orgão Internacional
        private static TInfoEmpregadorInfoOrgInternacional PreencherOrgInternacional(dynamic eventoProcessar)
        {
            var infoOrgInternacional = new TInfoEmpregadorInfoOrgInternacional();

            // The null-conditional chain stops at a missing infoEmpregador or infoCadastro, so an
            // absent block returns the empty object instead of throwing.
            if (eventoProcessar.infoEmpregador?.infoCadastro?.infoOrgInternacional != null)
            {
                // indAcordoIsenMulta is copied only when IntExtensions.IsNullOrMinValue returns
                // false; otherwise the field keeps its default.
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.infoEmpregador.infoCadastro.infoOrgInternacional.indAcordoIsenMulta))
                {
                    infoOrgInternacional.indAcordoIsenMulta = eventoProcessar.infoEmpregador.infoCadastro.infoOrgInternacional.indAcordoIsenMulta;
                }
            }

            return infoOrgInternacional;
        }
        #endregion Preenche Orgão Internacional

    }
}
