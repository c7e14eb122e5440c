/*
 * Builds the verbasResc group of the S2299 layout from a dynamic event object, inside a partial
 * handler class. The group is created only when DeveGerarGrupoVerbasResc allows it. Each subgroup
 * is then filled only if its source data is present, using the sibling Preencher methods.
 */
using GARMETIX.eSocial.Utils;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299.eSocialEvtDesligInfoDesligVerbasResc PreencherVerbasResc(dynamic eventoProcessar)
        {
            GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299.eSocialEvtDesligInfoDesligVerbasResc verbasResc = null;

            // When this check fails, verbasResc stays null and the caller gets null.
            if (this.DeveGerarGrupoVerbasResc(eventoProcessar))
            {
                verbasResc = new Layouts.v_S_01_00_00.S2299.eSocialEvtDesligInfoDesligVerbasResc();
                // The fill methods receive the whole event object, not just the subgroup.
                if (eventoProcessar?.infoDeslig?.verbasResc?.dmDev != null)
                {
                    verbasResc.dmDev = this.PreencherDmDev(eventoProcessar);
                }
                // An empty procJudTrab list is treated the same as a missing one, so the field is
                // left unset.
                if (eventoProcessar?.infoDeslig?.verbasResc?.procJudTrab != null && eventoProcessar?.infoDeslig?.verbasResc?.procJudTrab.Count > 0)
                {
                    verbasResc.procJudTrab = this.PreencherProcJudTrab(eventoProcessar);
                }

                // indMV is chosen in order: non-empty valoresBaseInnsFolha first, then non-empty
                // valoresBaseInns13S, and otherwise the fixed value 1.
                if (eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.remunOutrEmpr != null && eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.remunOutrEmpr.Count > 0)
                {
                    if (eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInnsFolha != null && eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInnsFolha.Count > 0)
                    {
                        verbasResc.infoMV.indMV = this.PreencherindMV(eventoProcessar);
                    }
                    else if (eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInns13S != null && eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInns13S.Count > 0)
                    {
                        verbasResc.infoMV.indMV = this.PreencherindMV13S(eventoProcessar);
                    }
                    else
                    {
                        verbasResc.infoMV.indMV = 1;
                    }
                    verbasResc.infoMV.remunOutrEmpr = this.PreencherRemunOutrEmpr(eventoProcessar);
                }

                // nrProcJud is copied as is, with no conversion.
                if (eventoProcessar?.infoDeslig?.verbasResc?.procCS?.nrProcJud != null)
                {
                    verbasResc.procCS.nrProcJud = eventoProcessar.infoDeslig.verbasResc.procCS.nrProcJud;
                }
            }

            return verbasResc;
        }
    }
}
