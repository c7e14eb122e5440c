/*
 * Builds eSocial S-2298 reintegration events for layout S-1.00.00 from a list of dynamic source
 * records. Processar first checks the event and version through PodeProcessar, and passes any
 * other pair to the base handler. Every record gets its Id, event identification and employer
 * block from inherited helpers. Only for an inclusion operation are the worker link and
 * reintegration data copied: the CPF is validated and formatted, the judicial process number is
 * kept only for reintegration type 1, and the amnesty law number is cleaned.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2298;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2298
{
    public class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return evento == EnumEvento.S2298 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
        }

        public override List<IEventoEsocial> Processar(List<object> eventosProcessar,
                                                          EnumOperacaoEvento operacao,
                                                          EnumEvento evento,
                                                          EnumVersaoLayout versaoLayout
                                                          )
        {
            if (this.PodeProcessar(evento, versaoLayout))
            {
                List<IEventoEsocial> eventos = new List<IEventoEsocial>();

                // Each source item yields exactly one event in the returned list, whatever the
                // operation.
                foreach (dynamic item in eventosProcessar)
                {
                    Layouts.v_S_01_00_00.S2298.S2298 s2298 = new Layouts.v_S_01_00_00.S2298.S2298();

                    s2298.evtReintegr.Id = PreencherId(item);
                    s2298.evtReintegr.ideEvento = PreencherIdeEvento(item, versaoLayout);
                    s2298.evtReintegr.ideEmpregador = PreencherIdeEmpregador(item);

                    // For any other operation the event carries only Id, ideEvento and
                    // ideEmpregador.
                    if (operacao == EnumOperacaoEvento.Inclusao)
                    {
                        if (item?.ideVinculo?.cpfTrab != null)
                        {
                            if (!string.IsNullOrWhiteSpace(item.ideVinculo.cpfTrab.ToString()))
                            {
                                // An invalid CPF is dropped without error, so cpfTrab is simply
                                // not assigned.
                                if (GPUtils.EhCPFValido(item.ideVinculo.cpfTrab.ToString()))
                                    s2298.evtReintegr.ideVinculo.cpfTrab = FormatUtils.FormataCPF(item.ideVinculo.cpfTrab.ToString(), true);
                            }
                        }

                        s2298.evtReintegr.ideVinculo.matricula = item.ideVinculo.matricula;
                        s2298.evtReintegr.infoReintegr.tpReint = (sbyte)item.infoReintegr.tpReint;

                        // The process number is kept only when tpReint is 1; a null value or any
                        // other type sets it to null.
                        if (item.infoReintegr.nrProcJud != null && s2298.evtReintegr.infoReintegr.tpReint == 1)
                        {
                            s2298.evtReintegr.infoReintegr.nrProcJud = item.infoReintegr.nrProcJud;
                        }
                        else
                            s2298.evtReintegr.infoReintegr.nrProcJud = null;

                        if (item.infoReintegr.nrLeiAnistia != null)
                        {
                            // The pattern removes characters in the ASCII range A to z, dots and
                            // slashes. For example, "Lei 6.683/79" becomes " 668379", and the next
                            // line trims it to "668379".
                            s2298.evtReintegr.infoReintegr.nrLeiAnistia = Regex.Replace(item.infoReintegr.nrLeiAnistia.ToString(), "[A-z\\./]", "");
                            s2298.evtReintegr.infoReintegr.nrLeiAnistia = s2298.evtReintegr.infoReintegr.nrLeiAnistia.Trim();
                        }

                        s2298.evtReintegr.infoReintegr.dtEfetRetorno = item.infoReintegr.dtEfetRetorno;
                        s2298.evtReintegr.infoReintegr.dtEfeito = item.infoReintegr.dtEfeito;
                    }

                    eventos.Add(s2298);
                }
                return eventos;
            }

            // Only reached when this handler does not match the event and version.
            return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
        }

    }
}
