/*
 * Builds the ceded-worker complementary block for an S-2306 change from a dynamic payload, filling
 * only the social security regime type when one is present.
 */
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Utils.Enumeradores;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoTrabCedido PreencherInfoTrabCedido(dynamic eventoProcessar)
        {
            var infoTrabCedido = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoTrabCedido();

            // A null payload, worker or regime leaves tpRegPrev unset; otherwise the value is
            // mapped from its string form and narrowed to sbyte.
            if (eventoProcessar?.trabalhador?.tpRegPrev != null)
                infoTrabCedido.tpRegPrev = (sbyte) EventoUtils.RetornaTipoRegimePrevidenciario(eventoProcessar.trabalhador.tpRegPrev.ToString());

            return infoTrabCedido;
        }
    }
}
