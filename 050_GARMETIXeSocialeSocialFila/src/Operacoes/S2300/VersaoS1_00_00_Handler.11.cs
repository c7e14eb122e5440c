/*
 * Builds and returns the complementary-information object of the TSV start event from dynamic
 * event data, with each subsection filled by its own method. Position, pay and FGTS read the whole
 * event, while the ceded-worker, intern and elected-mandate parts read the nested
 * infoTSVInicio.infoComplementares block.
 */
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;
using GARMETIX.eSocial.Utils;
using System.Data.SqlClient;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;
using NLog;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2200;
using Dapper;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region Preencher as informações complementares da determinação

        private eSocialEvtTSVInicioInfoTSVInicioInfoComplementares PreencherInfoComplementares(dynamic eventoProcessar)
        {
            var infoComplementares = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementares();
            // Members of the dynamic event are bound at runtime, so a missing or null
            // infoTSVInicio fails only when this line runs.
            var infoTSVInicio = eventoProcessar.infoTSVInicio;

            infoComplementares.cargoFuncao = PreencherCargoFuncao(eventoProcessar);
            infoComplementares.remuneracao = PreencherRemuneracao(eventoProcessar);
            infoComplementares.fgts        = PreencherFgts(eventoProcessar);

            // This is the only subsection that receives both the whole event and the nested block.
            infoComplementares.infoTrabCedido = PreencherInfoTrabCedido(eventoProcessar, infoTSVInicio.infoComplementares);

            infoComplementares.infoEstagiario = PreencherInfoEstagiario(infoTSVInicio.infoComplementares);

            infoComplementares.infoMandElet = PreencherInfoMandElet(infoTSVInicio.infoComplementares);

            return infoComplementares;
        }

        #endregion
    }
}
