/*
 * Maps the optional infoOP block of a dynamically typed S1000 event into the layout's
 * TInfoEmpregadorInfoOP object, as part of the Versao02_05_00_Handler partial class. Every member
 * access on the event is resolved at runtime, and a field is copied only when it carries a
 * meaningful value, so blank or absent fields keep whatever default the layout type gives them.
 */
using LayoutESocial = GARMETIX.eSocial.Layouts.ver02_05_00.S1000;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        static LayoutESocial.TInfoEmpregadorInfoOP PreencherInfoOP(dynamic eventoProcessar)
        {
            // A new instance is returned in every case, so callers get an object even when the
            // event has no infoOP data.
            LayoutESocial.TInfoEmpregadorInfoOP retorno = new LayoutESocial.TInfoEmpregadorInfoOP();

            // When infoEmpregador, infoCadastro or infoOP is null, the null-conditional chain
            // yields null and nothing is filled.
            if (eventoProcessar.infoEmpregador?.infoCadastro?.infoOP != null)
            {
                // Strings that are null, empty or whitespace only, such as "  ", are skipped
                // rather than copied.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.nrSiafi))
                {
                    retorno.nrSiafi = eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.nrSiafi;

                }

                if (eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEFR != null)
                {
                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEFR.ideEFR))
                    {
                        // This writes through retorno.infoEFR without creating it here, so it
                        // relies on the layout object already holding an infoEFR instance.
                        retorno.infoEFR.ideEFR = eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEFR.ideEFR;

                    }

                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEFR.cnpjEFR))
                    {
                        retorno.infoEFR.cnpjEFR = eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEFR.cnpjEFR;

                    }
                }

                if (eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte != null)
                {
                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.nmEnte))
                    {
                        retorno.infoEnte.nmEnte = eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.nmEnte;

                    }

                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.uf))
                    {
                        retorno.infoEnte.uf = eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.uf;

                    }

                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.codMunic))
                    {
                        retorno.infoEnte.codMunic = eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.codMunic;

                    }

                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.indRPPS))
                    {
                        retorno.infoEnte.indRPPS = eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.indRPPS;

                    }

                    // subteto is copied only when IntExtensions.IsNullOrMinValue returns false for
                    // it.
                    if (!GARMETIX.GP.Utils.IntExtensions.IsNullOrMinValue(eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.subteto))
                    {
                        retorno.infoEnte.subteto = eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.subteto;

                    }

                    // Both null and zero are treated as absent: a vrSubteto of 0M stays unset,
                    // while 1500.00M is copied.
                    if (eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.vrSubteto != null)
                    {
                        if (eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.vrSubteto != 0M)
                        {
                            retorno.infoEnte.vrSubteto = eventoProcessar.infoEmpregador?.infoCadastro?.infoOP.infoEnte.vrSubteto;
                        }
                    }
                }
            }

            return retorno;
        }
    }
}
