/*
 * Builds an S2230 leave event from a dynamic source by filling the common data first and then
 * adding the leave end date when the source has one.
 */
using System;
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private Layouts.v_S_01_00_00.S2230.S2230 ObterEventoFerias(dynamic evento, EnumVersaoLayout versaoLayout)
        {
            Layouts.v_S_01_00_00.S2230.S2230 eventoFerias = ObterEventoDadosComuns(evento, versaoLayout);

            // A null or DateTime.MinValue end date both count as absent, so the end block keeps
            // what ObterEventoDadosComuns set.
            if ((evento.iniAfastamento.dtTermAfast != null) && (evento.iniAfastamento.dtTermAfast != DateTime.MinValue))
            {
                // The date goes into the end block already held by eventoFerias; no new block is
                // created here.
                Layouts.v_S_01_00_00.S2230.eSocialEvtAfastTempInfoAfastamentoFimAfastamento fimAfastamento = eventoFerias.evtAfastTemp.infoAfastamento.fimAfastamento;
                fimAfastamento.dtTermAfast = evento.iniAfastamento.dtTermAfast;
            }

            return eventoFerias;
        }
    }
}
