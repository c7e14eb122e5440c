/*
 * Builds S1070 layout objects from loosely typed input when this handler accepts the requested
 * event and layout version, and otherwise passes the whole request to the base handler. Each input
 * item becomes one S1070 whose event Id, ideEvento and ideEmpregador are copied first. The
 * operation then selects which single infoProcesso branch is filled. Every item yields one output,
 * in input order.
 */
using GARMETIX.eSocial.Layouts;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1070
{
    using Layouts;
    using Layouts.ver02_05_00.S1070;

    partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        public override List<IEventoEsocial> Processar(List<dynamic> eventoProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // The check covers the whole list at once, so items are never mixed between this
            // handler and the base.
            if (PodeProcessar(evento, versaoLayout))
            {
                List<IEventoEsocial> result = new List<IEventoEsocial>();
                // Members are read through dynamic binding, so a missing member fails at runtime
                // for that item. An empty list returns an empty result.
                foreach (dynamic evtProcessar in eventoProcessar)
                {
                    S1070 s1070 = new S1070();

                    s1070.evtTabProcesso.Id = evtProcessar.Id;

                    s1070.evtTabProcesso.ideEvento.tpAmb = evtProcessar.ideEvento.tpAmb;
                    s1070.evtTabProcesso.ideEvento.procEmi = evtProcessar.ideEvento.procEmi;
                    // The layout version's description is appended to the supplied verProc rather
                    // than replacing it.
                    s1070.evtTabProcesso.ideEvento.verProc = evtProcessar.ideEvento.verProc + EnumExtension.GetDescription(versaoLayout);
                    s1070.evtTabProcesso.ideEmpregador.tpInsc = evtProcessar.ideEmpregador.tpInsc;
                    s1070.evtTabProcesso.ideEmpregador.nrInsc = evtProcessar.ideEmpregador.nrInsc;

                    switch (operacao)
                    {
                        case EnumOperacaoEvento.Inclusao:
                            // Inclusion and alteration fill ideProcesso and dadosProc through the
                            // same helpers.
                            s1070.evtTabProcesso.infoProcesso.inclusao.ideProcesso = PreencherIdeProcesso(evtProcessar);
                            s1070.evtTabProcesso.infoProcesso.inclusao.dadosProc = PreencherdadosProc(evtProcessar);
                            break;
                        case EnumOperacaoEvento.Alteracao:
                            s1070.evtTabProcesso.infoProcesso.alteracao.ideProcesso = PreencherIdeProcesso(evtProcessar);
                            s1070.evtTabProcesso.infoProcesso.alteracao.dadosProc = PreencherdadosProc(evtProcessar);

                            // Null dates are skipped, which leaves novaValidade's dates at
                            // whatever the new S1070 holds.
                            if (evtProcessar.novaValidade.iniValid != null)
                            {
                                s1070.evtTabProcesso.infoProcesso.alteracao.novaValidade.iniValid = evtProcessar.novaValidade.iniValid;
                            }

                            if (evtProcessar.novaValidade.fimValid != null)
                            {
                                s1070.evtTabProcesso.infoProcesso.alteracao.novaValidade.fimValid = evtProcessar.novaValidade.fimValid;
                            }

                            break;
                        case EnumOperacaoEvento.Exclusao:
                            // Convert.ToByte throws when tpProc is outside 0–255 or is not
                            // numeric. Exclusion copies ideProcesso field by field and sets no
                            // dadosProc.
                            s1070.evtTabProcesso.infoProcesso.exclusao.ideProcesso.tpProc =  Convert.ToByte(evtProcessar.ideProcesso.tpProc);
                            s1070.evtTabProcesso.infoProcesso.exclusao.ideProcesso.nrProc = evtProcessar.ideProcesso.nrProc;
                            s1070.evtTabProcesso.infoProcesso.exclusao.ideProcesso.iniValid = evtProcessar.ideProcesso.iniValid;
                            s1070.evtTabProcesso.infoProcesso.exclusao.ideProcesso.fimValid = evtProcessar.ideProcesso.fimValid;
                            break;
                        // Other operations still add the S1070 to the result, with no infoProcesso
                        // branch filled.
                        default:
                            break;
                    }

                    result.Add(s1070);
                }
                
                return result;
               
            }
            return base.Processar(eventoProcessar, operacao, evento, versaoLayout);
        }
    }
}
