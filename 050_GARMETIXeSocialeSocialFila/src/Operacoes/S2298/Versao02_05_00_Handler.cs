/*
 * Builds S2298 reinstatement event objects for layout 02.05.00 from dynamic database rows, and
 * hands the work to the base handler when the event and version do not match. For each row,
 * inherited helpers fill the id, event identification and employer blocks. Worker and
 * reinstatement details are copied only for inclusion operations, so other operations yield
 * objects carrying just those header blocks. The returned list has one object per row, in input
 * order.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2298;
using GARMETIX.GP.Utils;
using NLog;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2298
{
    public class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return evento == EnumEvento.S2298 && versaoLayout == EnumVersaoLayout.ver02_05_00;
        }

        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Processar checks PodeProcessar itself, so a caller can pass any event here and
            // unmatched pairs fall through to the base implementation.
            if (PodeProcessar(evento, versaoLayout))
            {
                List<IEventoEsocial> evtReintegrs = new List<IEventoEsocial>();
                foreach (dynamic eventoBanco in eventosProcessar)
                {
                    GARMETIX.eSocial.Layouts.ver02_05_00.S2298.S2298 s2298 = new GARMETIX.eSocial.Layouts.ver02_05_00.S2298.S2298();

                    s2298.evtReintegr.Id = PreencherId(eventoBanco);
                    s2298.evtReintegr.ideEvento = PreencherIdeEvento(eventoBanco, versaoLayout);
                    s2298.evtReintegr.ideEmpregador = PreencherIdeEmpregador(eventoBanco);

                    if (operacao == EnumOperacaoEvento.Inclusao)
                    {
                        if (eventoBanco?.ideVinculo?.cpfTrab != null)
                        {
                            if (!String.IsNullOrWhiteSpace(eventoBanco.ideVinculo.cpfTrab.ToString()))
                            {
                                // The CPF is set only when it is non-blank and passes
                                // GPUtils.EhCPFValido; otherwise cpfTrab keeps the value the new
                                // S2298 object gave it.
                                if (GPUtils.EhCPFValido(eventoBanco.ideVinculo.cpfTrab.ToString()))
                                {
                                    s2298.evtReintegr.ideVinculo.cpfTrab = FormatUtils.FormataCPF(eventoBanco.ideVinculo.cpfTrab.ToString(), true);
                                }
                            }
                        }

                        if (eventoBanco?.ideVinculo?.nisTrab != null)
                        {
                            if (!String.IsNullOrWhiteSpace(eventoBanco.ideVinculo.nisTrab.ToString()))
                            {
                                // An all-zero NIS counts as absent, so nisTrab is left unset.
                                if (eventoBanco.ideVinculo.nisTrab != "00000000000")
                                {
                                    // Right-aligns to width 11, then trims and zero-pads:
                                    // "1234567" becomes "    1234567", then "00001234567". Values
                                    // longer than 11 characters are kept whole.
                                    s2298.evtReintegr.ideVinculo.nisTrab = string.Format("{0,11}", eventoBanco.ideVinculo.nisTrab);
                                    s2298.evtReintegr.ideVinculo.nisTrab = s2298.evtReintegr.ideVinculo.nisTrab.Trim().PadLeft(11, '0');
                                }
                            }
                        }

                        s2298.evtReintegr.ideVinculo.matricula = eventoBanco.ideVinculo.matricula;
                        s2298.evtReintegr.infoReintegr.tpReint = (sbyte)eventoBanco.infoReintegr.tpReint;
                        // The court case number is kept only for reinstatement type 1; every other
                        // type gets null, even if the row has a number.
                        s2298.evtReintegr.infoReintegr.nrProcJud = eventoBanco.infoReintegr.nrProcJud != null && s2298.evtReintegr.infoReintegr.tpReint == 1 ? eventoBanco.infoReintegr.nrProcJud : null;

                        if (eventoBanco.infoReintegr.nrLeiAnistia != null)
                        {
                            // Removes characters in the A-z range, dots and slashes, then trims:
                            // "Lei 6.683/79" becomes " 668379" and then "668379".
                            s2298.evtReintegr.infoReintegr.nrLeiAnistia = System.Text.RegularExpressions.Regex.Replace(eventoBanco.infoReintegr.nrLeiAnistia.ToString(), @"[A-z\./]", "");
                            s2298.evtReintegr.infoReintegr.nrLeiAnistia = s2298.evtReintegr.infoReintegr.nrLeiAnistia.Trim();
                        }

                        s2298.evtReintegr.infoReintegr.dtEfetRetorno = eventoBanco.infoReintegr.dtEfetRetorno;
                        s2298.evtReintegr.infoReintegr.dtEfeito = eventoBanco.infoReintegr.dtEfeito;
                        s2298.evtReintegr.infoReintegr.indPagtoJuizo = ((string)eventoBanco.infoReintegr.indPagtoJuizo).Trim();
                    }

                    evtReintegrs.Add(s2298);
                }

                return evtReintegrs;
            }
            else
            {
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
            }
        }
    }
}
