/*
 * Turns a list of loosely typed items into employer-information layout objects for event code 9999
 * under layout version S-1.00, one layout per item. Identification is filled through the inherited
 * PreencherIdeEvento and PreencherIdeEmpregador helpers, and then registration fields are
 * overwritten with fixed values. Any other event and version pair is passed on to the base class's
 * Processar.
 */
using GARMETIX.eSocial.Layouts;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.SRemoverEmpregador
{
    public class VersaoS1_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Matches only when both the event code and the layout version equal the single pair this
        /// handler serves.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return evento == (EnumEvento)9999 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
        }

        public override List<IEventoEsocial> Processar(List<Object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Re-checks the pair so that a direct call with an unmatched pair still reaches the
            // base implementation.
            if (PodeProcessar(evento, versaoLayout))
            {
                List<IEventoEsocial> retorno = new List<IEventoEsocial>();
                // Items are dynamic, so a missing Id member fails only at run time; an empty input
                // list yields an empty result.
                foreach (dynamic itemEvento in eventosProcessar)
                {
                    var layout = new Layouts.v_S_01_00_00.SRemoverEmpregador.SRemoverEmpregador();
                    // A null, empty or whitespace Id leaves the layout's own Id untouched.
                    if (!string.IsNullOrWhiteSpace(itemEvento.Id))
                        layout.evtInfoEmpregador.Id = itemEvento.Id;

                    layout.evtInfoEmpregador.ideEvento = this.PreencherIdeEvento(itemEvento, versaoLayout);
                    layout.evtInfoEmpregador.ideEmpregador = this.PreencherIdeEmpregador(itemEvento);

                    layout.evtInfoEmpregador.infoEmpregador.inclusao.idePeriodo = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000.TIdePeriodo();
                    // Validity starts at the current local month, formatted as a four-digit year,
                    // a hyphen and a two-digit month.
                    layout.evtInfoEmpregador.infoEmpregador.inclusao.idePeriodo.iniValid = DateTime.Now.ToString("yyyy-MM");

                    // Assigned after PreencherIdeEvento, so it replaces whatever environment value
                    // that helper set.
                    layout.evtInfoEmpregador.ideEvento.tpAmb = 2;
                    layout.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.classTrib = "00";
                    layout.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.indCoop = 0;
                    layout.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.indConstr = 0;
                    layout.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.indDesFolha = 0;
                    layout.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.indOptRegEletron = 0;
                    layout.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.cnpjEFR = string.Empty;
                    layout.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.dadosIsencao = null;
                    layout.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.infoOrgInternacional = null;

                    retorno.Add(layout);
                }
                return retorno;
            }
            else
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
        }

    }
}
