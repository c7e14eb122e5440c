/*
 * Builds S-1000 employer-information layout objects for layout version S1_00_00 from dynamically
 * typed source records, producing one layout object per input item. When this handler accepts the
 * requested event and version, it fills the identification blocks and then the inclusion,
 * alteration or exclusion branch that matches the operation. Otherwise the whole list is passed to
 * the base class unchanged.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000;

using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Only when PodeProcessar accepts both the event and the layout version does this
            // handler build output itself; otherwise the else branch takes over.
            if (PodeProcessar(evento, versaoLayout))
            {
                var eventos = new List<IEventoEsocial>();
                // Each item is bound dynamically, so member lookups on it are resolved at run time
                // rather than checked by the compiler.
                foreach (dynamic eventoProcesar in eventosProcessar)
                {
                    var evtTabEmpregador = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000.S1000();

                    // An empty or whitespace Id leaves the layout object's own Id as it was.
                    if (!string.IsNullOrWhiteSpace((dynamic)eventoProcesar.Id))
                    {
                        evtTabEmpregador.evtInfoEmpregador.Id = eventoProcesar.Id;
                    }
                    evtTabEmpregador.evtInfoEmpregador.ideEvento = PreencherIdeEvento(eventoProcesar, versaoLayout);
                    evtTabEmpregador.evtInfoEmpregador.ideEmpregador = PreencherIdeEmpregador(eventoProcesar);

                    switch (operacao)
                    {
                        case EnumOperacaoEvento.Inclusao:
                            evtTabEmpregador.evtInfoEmpregador.infoEmpregador.inclusao.idePeriodo = PreencherIdePeriodo(eventoProcesar);
                            evtTabEmpregador.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro = PreencherInfoCadastro(eventoProcesar);
                            // dadosIsencao and infoOrgInternacional are set on the object just
                            // assigned to infoCadastro, so they must follow that assignment or
                            // they would be replaced with it.
                            evtTabEmpregador.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.dadosIsencao = PreencherDadosIsencao(eventoProcesar);
                            evtTabEmpregador.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.infoOrgInternacional = PreencherOrgInternacional(eventoProcesar);

                            break;
                        case EnumOperacaoEvento.Alteracao:
                            evtTabEmpregador.evtInfoEmpregador.infoEmpregador.alteracao.idePeriodo = PreencherIdePeriodo(eventoProcesar);
                            evtTabEmpregador.evtInfoEmpregador.infoEmpregador.alteracao.infoCadastro = PreencherInfoCadastro(eventoProcesar);
                            evtTabEmpregador.evtInfoEmpregador.infoEmpregador.alteracao.infoCadastro.dadosIsencao = PreencherDadosIsencao(eventoProcesar);
                            evtTabEmpregador.evtInfoEmpregador.infoEmpregador.alteracao.infoCadastro.infoOrgInternacional = PreencherOrgInternacional(eventoProcesar);

                            break;
                        case EnumOperacaoEvento.Exclusao:
                            // Exclusion carries only the validity period, and a missing idePeriodo
                            // or bound is skipped through the null-conditional operator; each
                            // present bound is written as four-digit year, hyphen, two-digit
                            // month.
                            if (eventoProcesar.idePeriodo?.iniValid != null)
                            {
                                evtTabEmpregador.evtInfoEmpregador.infoEmpregador.exclusao.idePeriodo.iniValid =  eventoProcesar.idePeriodo.iniValid.ToString("yyyy-MM");
                            }
                            if (eventoProcesar.idePeriodo?.fimValid != null)
                            {
                                evtTabEmpregador.evtInfoEmpregador.infoEmpregador.exclusao.idePeriodo.fimValid = eventoProcesar.idePeriodo.fimValid.ToString("yyyy-MM");
                            }
                            break;
                        // Any other operation still adds the event, with only Id and the
                        // identification blocks filled.
                        default:
                            break;
                    }

                    eventos.Add(evtTabEmpregador);
                }
                return eventos;
            }
            else
            {
                // The input list is handed on as is, so the base class decides the result.
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
            }
        }
    }
}
