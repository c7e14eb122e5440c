/*
 * Builds the verbasResc group of the S-2299 layout from a dynamic source event, leaving each
 * sub-group unset when the source has no data for it.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.DAL;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Returns a new object even when the group should not be generated, so callers get a
        /// non-null instance whose fields stay at their defaults in that case.
        /// </summary>
        private GARMETIX.eSocial.Layouts.ver02_05_00.S2299.eSocialEvtDesligInfoDesligVerbasResc PreencherVerbasResc(dynamic eventoProcessar)
        {
            GARMETIX.eSocial.Layouts.ver02_05_00.S2299.eSocialEvtDesligInfoDesligVerbasResc Evento = new GARMETIX.eSocial.Layouts.ver02_05_00.S2299.eSocialEvtDesligInfoDesligVerbasResc();

            if (DeveGerarGrupoVerbasResc(eventoProcessar))
            {
                if (eventoProcessar?.infoDeslig?.verbasResc?.dmDev != null)
                {
                    Evento.dmDev = PreencherDmDev(eventoProcessar);
                }

                // An empty list counts as missing, so procJudTrab stays unset rather than holding
                // an empty collection.
                if ((eventoProcessar?.infoDeslig?.verbasResc?.procJudTrab != null) &&
                    (eventoProcessar?.infoDeslig?.verbasResc?.procJudTrab.Count > 0))
                {
                    Evento.procJudTrab = PreencherProcJudTrab(eventoProcessar);
                }

                // infoMV is written only when remunOutrEmpr has entries; otherwise indMV and
                // remunOutrEmpr are both left untouched.
                if ((eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.remunOutrEmpr != null) &&
                    (eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.remunOutrEmpr.Count > 0))
                {
                    // indMV is picked in order: from valoresBaseInnsFolha, else from
                    // valoresBaseInns13S, else the constant 1.
                    if ((eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInnsFolha != null) &&
                        (eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInnsFolha.Count > 0))
                    {
                        Evento.infoMV.indMV = PreencherindMV(eventoProcessar);
                    }
                    else if ((eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInns13S != null) &&
                        (eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInns13S.Count > 0))
                    {
                        Evento.infoMV.indMV = PreencherindMV13S(eventoProcessar);
                    }
                    else
                    {
                        Evento.infoMV.indMV = 1;
                    }


                    // Filled whichever branch set indMV.
                    Evento.infoMV.remunOutrEmpr = PreencherRemunOutrEmpr(eventoProcessar);
                }

                // Only nrProcJud is copied into procCS, taken as is from the source.
                if (eventoProcessar?.infoDeslig?.verbasResc?.procCS?.nrProcJud != null)
                {
                    Evento.procCS.nrProcJud = eventoProcessar.infoDeslig.verbasResc.procCS.nrProcJud;
                }
            }

            return Evento;
        }
    }
}
