/*
 * Builds typed lists for the version 02.05.00 S2299 layout from the dynamic event payload. One
 * list holds the judicial process entries under infoDeslig.verbasResc, and the other holds the
 * observation entries under infoDeslig. Both methods copy each dynamic item into a new layout
 * object and return the list in the payload's order.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    using System.Collections.Generic;
    using GARMETIX.eSocial.Layouts.ver02_05_00.S2299;

    /// <summary>
    /// Implementação da versão de layout S2299 - 02_05_00 do eSocial.
    /// </summary>
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        private List<eSocialEvtDesligInfoDesligVerbasRescProcJudTrab> PreencherProcJudTrab(dynamic eventoProcessar)
        {
            var procJudTrabS2299 = new List<eSocialEvtDesligInfoDesligVerbasRescProcJudTrab>();
            foreach (var item in eventoProcessar?.infoDeslig?.verbasResc?.procJudTrab)
            {
                // tpTrib is converted from the dynamic value at runtime, so it must fit the sbyte
                // range of -128 to 127.
                var eSocialDesligamentoVerbasRescImunRendTrab = new eSocialEvtDesligInfoDesligVerbasRescProcJudTrab
                {
                    tpTrib = (sbyte)item.tpTrib,
                    nrProcJud = item.nrProcJud,
                };
                // codSusp is optional, so it is set only when present; a numeric code such as 123
                // becomes "123".
                if (item.codSusp != null)
                {
                    eSocialDesligamentoVerbasRescImunRendTrab.codSusp = item.codSusp.ToString();
                }

                procJudTrabS2299.Add(eSocialDesligamentoVerbasRescImunRendTrab);
            }
            return procJudTrabS2299;
        }
        private List<eSocialEvtDesligInfoDesligObservacoes> PreencherObservacoes(dynamic eventoProcessar, eSocialEvtDesligInfoDeslig eSocialDesligamento)
        {
            var observacoesS2299 = new List<eSocialEvtDesligInfoDesligObservacoes>();
            foreach (var item in eventoProcessar?.infoDeslig?.observacoes)
            {
                // Each item is assigned as is, so the dynamic binder converts it to the observacao
                // property type at runtime.
                var eSocialDesligamentoObservacoes = new eSocialEvtDesligInfoDesligObservacoes
                {
                    observacao = item,
                };

                observacoesS2299.Add(eSocialDesligamentoObservacoes);
            }
            return observacoesS2299;
        }
    }
}
