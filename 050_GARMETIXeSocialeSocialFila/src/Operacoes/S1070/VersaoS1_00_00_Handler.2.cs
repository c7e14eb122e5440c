/*
 * Maps each incoming item of a process-table request onto a new S-1070 layout object when this
 * handler accepts the event and layout version. Otherwise it passes the request to the base
 * handler. Items are read through dynamic binding, so their shape is only checked at run time.
 * Every item gets the same header and employer block, and the operation then decides whether the
 * inclusion, alteration or exclusion block is filled.
 */
using System;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1070
{
    partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Returns one layout object per input item, in input order. An empty input list yields an
        /// empty result when the handler accepts the request.
        /// </summary>
        public override List<IEventoEsocial> Processar(List<object> eventoProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            if(PodeProcessar(evento, versaoLayout))
            {
                List<IEventoEsocial> listEvento = new List<IEventoEsocial>();
                // Members of item are bound at run time, so a missing member throws when it is
                // read rather than failing at compile time.
                foreach (dynamic item in eventoProcessar)
                {
                    // A new layout object per item keeps the returned events independent of each
                    // other.
                    GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070.S1070 S1070 = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070.S1070();
                    var tabprocesso = S1070.evtTabProcesso;

                    //Preenche o id
                    tabprocesso.Id = item.Id;

                    //Tipo de Ambiente
                    tabprocesso.ideEvento.tpAmb = item.ideEvento.tpAmb;

                    //Tipo de processo
                    tabprocesso.ideEvento.procEmi = item.ideEvento.procEmi;

                    //Versão do sistema / eSocial
                    tabprocesso.ideEvento.verProc = item.ideEvento.verProc + " " + versaoLayout.GetDescription();

                    //preencher ideEmpregador, recuperar os dados da empresa do item
                    var evt = S1070.evtTabProcesso;
                    // Employer identification is built by the shared helper from the same item.
                    evt.ideEmpregador = PreencherIdeEmpregador(item);

                    // An operation value other than the three cases still adds the event, with
                    // only the header and employer filled.
                    switch (operacao)
                    {

                        case EnumOperacaoEvento.Inclusao:

                            //identificação do evento 
                            S1070.evtTabProcesso.infoProcesso.inclusao.ideProcesso = PreencherIdeProcesso(item);

                            //informações do processo judicial / administrativo
                            S1070.evtTabProcesso.infoProcesso.inclusao.dadosProc = PreencherdadosProc(item);                           

                            break;

                        case EnumOperacaoEvento.Alteracao:

                            //identificação do evento 
                            S1070.evtTabProcesso.infoProcesso.alteracao.ideProcesso = PreencherIdeProcesso(item);

                            //informações do processo judicial / administrativo
                            S1070.evtTabProcesso.infoProcesso.alteracao.dadosProc = PreencherdadosProc(item);

                            // Validity dates are copied only when present, so an alteration
                            // without a new period leaves the layout's defaults in place.
                            if (item.novaValidade.iniValid != null)
                                S1070.evtTabProcesso.infoProcesso.alteracao.novaValidade.iniValid = item.novaValidade.iniValid;

                            if (item.novaValidade.fimValid != null)
                                S1070.evtTabProcesso.infoProcesso.alteracao.novaValidade.fimValid = item.novaValidade.fimValid;

                            break;

                        // Exclusion fills only the process key. tpProc goes through
                        // Convert.ToByte, so a non-numeric value or one outside 0 to 255 throws.
                        case EnumOperacaoEvento.Exclusao:

                            //identificação do evento S-1070 (evento a ser excluido)
                            S1070.evtTabProcesso.infoProcesso.exclusao.ideProcesso.tpProc = Convert.ToByte(item.ideProcesso.tpProc);

                            S1070.evtTabProcesso.infoProcesso.exclusao.ideProcesso.nrProc = item.ideProcesso.nrProc;
                            S1070.evtTabProcesso.infoProcesso.exclusao.ideProcesso.iniValid = item.ideProcesso.iniValid;
                            S1070.evtTabProcesso.infoProcesso.exclusao.ideProcesso.fimValid = item.ideProcesso.fimValid;
                            break;
                    }

                    listEvento.Add(S1070);
                }
                return listEvento;
            }
            // Requests for another event or layout version go to the base implementation with
            // their arguments unchanged.
            return base.Processar(eventoProcessar, operacao, evento, versaoLayout);
        }
    }
}
