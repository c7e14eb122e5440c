/*
 * Builds eSocial S3000 exclusion event objects for layout v_S_01_00_00 from loosely typed input
 * items. Processar first calls PodeProcessar; on a match it copies each item's fields into a new
 * S3000 object, and otherwise it hands the call to the base handler. The worker CPF and payroll
 * fields are optional and are copied only when the source has them.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S3000;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S3000
{
    public class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// True only when the event is S3000 and the layout is v_S_01_00_00. Processar uses it to
        /// choose between mapping the items and delegating.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return evento == EnumEvento.S3000 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
        }

        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            if (PodeProcessar(evento, versaoLayout))
            {
                List<IEventoEsocial> listaRetorno = new List<IEventoEsocial>();

                // Items are bound at runtime, so a missing member on an item throws during mapping
                // rather than failing at compile time.
                foreach (dynamic item in eventosProcessar)
                {
                    Layouts.v_S_01_00_00.S3000.S3000 e3000 = new Layouts.v_S_01_00_00.S3000.S3000();

                    e3000.evtExclusao.Id = item.id;
                    e3000.evtExclusao.ideEvento.procEmi = Convert.ToSByte(item.ideEvento.procEmi);
                    e3000.evtExclusao.ideEvento.tpAmb = Convert.ToSByte(item.ideEvento.tpAmb);
                    // Appends the layout's description to the source version text.
                    e3000.evtExclusao.ideEvento.verProc = item.ideEvento.verProc + versaoLayout.GetDescription();
                    e3000.evtExclusao.ideEmpregador.tpInsc = item.ideEmpregador.tpInsc;
                    e3000.evtExclusao.ideEmpregador.nrInsc = item.ideEmpregador.nrInsc;
                    e3000.evtExclusao.infoExclusao.tpEvento = Convert.ToString(item.infoExclusao.tpEvento);
                    e3000.evtExclusao.infoExclusao.nrRecEvt = item.infoExclusao.nrRecEvt;
                    // The null-conditional chain lets items without ideTrabalhador skip this tag
                    // instead of throwing.
                    if (item.infoExclusao?.ideTrabalhador?.cpfTrab != null)
                    {
                        e3000.evtExclusao.infoExclusao.ideTrabalhador.cpfTrab = item.infoExclusao.ideTrabalhador.cpfTrab;
                    }
                    // indApuracao needs a source value and an excluded event type accepted by
                    // PrintTagIndApuracao.
                    if (item.infoExclusao?.ideFolhaPagto?.indApuracao != null && PrintTagIndApuracao(item))
                    {
                        e3000.evtExclusao.infoExclusao.ideFolhaPagto.indApuracao = Convert.ToSByte(item.infoExclusao.ideFolhaPagto.indApuracao);
                    }
                    if (item.infoExclusao?.ideFolhaPagto?.perApur != null)
                    {
                        e3000.evtExclusao.infoExclusao.ideFolhaPagto.perApur = item.infoExclusao.ideFolhaPagto.perApur.ToString();
                    }

                    listaRetorno.Add(e3000);

                }
                return listaRetorno;
                
            }
            // Any other event or layout combination is left to the base class.
            return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
        }

        private bool PrintTagIndApuracao(dynamic evento)
        {
            // Reads the type of the event being excluded and converts it to EnumEvento.
            EnumEvento eventoExcluido = evento.EventoSerExclido;
            switch (eventoExcluido)
            {
                case EnumEvento.S1200:
                    return true;
                case EnumEvento.S1202:
                    return true;
                case EnumEvento.S1207:
                    return true;
                case EnumEvento.S1280:
                    return true;
                case EnumEvento.S1300:
                    return true;
                // Any excluded event type not listed above leaves indApuracao unset.
                default:
                    return false;
            }
        }
    }
}
