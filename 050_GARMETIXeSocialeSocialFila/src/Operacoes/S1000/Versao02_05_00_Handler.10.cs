/*
 * Builds the S1000 employer complementary-information block from a dynamic event, copying the
 * legal-entity situation indicator when the event supplies one.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S1000;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    internal partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Returns a new object on every call, even when the event has no complementary data, so
        /// callers never receive null.
        /// </summary>
        private static TInfoEmpregadorInfoComplementares
        PreencherInfoComplementar(dynamic eventoProcessar)
        {
            TInfoEmpregadorInfoComplementares
                infoComplementar = new TInfoEmpregadorInfoComplementares();

            // The null-conditional chain lets a missing employer or registration block skip all
            // copying instead of throwing.
            if (eventoProcessar.infoEmpregador?.infoCadastro?.infoComplementares != null)
            {
                if (eventoProcessar.infoEmpregador?.infoCadastro?.infoComplementares?.situacaoPF != null)
                {
                    if (eventoProcessar.infoEmpregador.infoCadastro
                            .infoComplementares.situacaoPF.indSitPF != null)
                    {
                    }
                }

                if (eventoProcessar.infoEmpregador?.infoCadastro?.infoComplementares?.situacaoPJ != null)
                {
                    if (eventoProcessar.infoEmpregador.infoCadastro
                            .infoComplementares.situacaoPJ.indSitPJ != null)
                    {
                        // The explicit int cast turns the dynamic value into the typed layout
                        // field, so a value that cannot convert fails at run time.
                        infoComplementar.situacaoPJ.indSitPJ =
                            (int)eventoProcessar.infoEmpregador.infoCadastro
                                .infoComplementares.situacaoPJ.indSitPJ;
                    }
                }
            }

            return infoComplementar;
        }
    }
}
