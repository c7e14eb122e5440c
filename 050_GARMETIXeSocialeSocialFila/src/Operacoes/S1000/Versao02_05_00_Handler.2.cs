/*
 * Turns each dynamic input object into a version 02.05.00 S1000 employer-information event,
 * filling the block that matches the requested operation. Every event gets its identifier, event
 * header and employer identity the same way, and then inclusion or change fill the full
 * registration data while deletion copies only the validity period. When PodeProcessar rejects the
 * event and layout version, the whole list is passed to the base handler instead.
 */
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1000;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    internal partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Builds one output event per input element, in input order. Because each element is read
        /// as dynamic, an element missing a member used here fails at runtime rather than at
        /// compile time.
        /// </summary>
        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            if (PodeProcessar(evento, versaoLayout))
            {
                var retorno = new List<IEventoEsocial>();
                foreach (dynamic evt in eventosProcessar)
                {
                    var eventoRetorno = new GARMETIX.eSocial.Layouts.ver02_05_00.S1000.S1000();
                    // Id is copied only when it has visible characters; otherwise the value set by
                    // the S1000 constructor stays.
                    if (!string.IsNullOrWhiteSpace(evt.Id))
                        eventoRetorno.evtInfoEmpregador.Id = evt.Id;

                    eventoRetorno.evtInfoEmpregador.ideEvento = PreencherIdeEvento(evt, versaoLayout);
                    eventoRetorno.evtInfoEmpregador.ideEmpregador = PreencherIdeEmpregador(evt);

                    // An operation value with no matching case adds the event with only Id,
                    // ideEvento and ideEmpregador filled.
                    switch (operacao)
                    {
                        case EnumOperacaoEvento.Inclusao:
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.inclusao.idePeriodo = PreencherIdePeriodo(evt);
                            // infoCadastro must be assigned before the following lines, since they
                            // set members on the object returned here.
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro = PreencherInfoCadastro(evt);
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.dadosIsencao = PreencherDadosIsencao(evt);
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.contato = PreencherContato(evt);
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.infoOP = PreencherInfoOP(evt);
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.infoOrgInternacional = PreencherOrgInternacional(evt);
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.softwareHouse = PreencherSoftwareHouse(evt);

                            eventoRetorno.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.infoComplementares = PreencherInfoComplementar(evt);
                            break;

                        // Fills the alteracao block with the same helpers and order as inclusao.
                        case EnumOperacaoEvento.Alteracao:
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.alteracao.idePeriodo = PreencherIdePeriodo(evt);
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.alteracao.infoCadastro = PreencherInfoCadastro(evt);
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.alteracao.infoCadastro.dadosIsencao = PreencherDadosIsencao(evt);
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.alteracao.infoCadastro.contato = PreencherContato(evt);
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.alteracao.infoCadastro.infoOP = PreencherInfoOP(evt);
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.alteracao.infoCadastro.infoOrgInternacional = PreencherOrgInternacional(evt);
                            eventoRetorno.evtInfoEmpregador.infoEmpregador.alteracao.infoCadastro.softwareHouse = PreencherSoftwareHouse(evt);

                            eventoRetorno.evtInfoEmpregador.infoEmpregador.alteracao.infoCadastro.infoComplementares = PreencherInfoComplementar(evt);
                            break;

                        case EnumOperacaoEvento.Exclusao:
                            // With ?. a null idePeriodo makes the whole test null, so that bound
                            // is skipped.
                            if (evt.idePeriodo?.iniValid != null)
                            {
                                // Keeps only year and month, so a date of 2019-03-15 is written as
                                // "2019-03".
                                eventoRetorno.evtInfoEmpregador.infoEmpregador.exclusao.idePeriodo.iniValid = evt.idePeriodo.iniValid.ToString("yyyy-MM");
                            }
                            if (evt.idePeriodo?.fimValid != null)
                            {
                                eventoRetorno.evtInfoEmpregador.infoEmpregador.exclusao.idePeriodo.fimValid = evt.idePeriodo.fimValid.ToString("yyyy-MM");
                            }
                            break;
                    }

                    // Each finished event is added even when no operation case matched.
                    retorno.Add(eventoRetorno);
                }

                return retorno;
            }
            else
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
        }
    }
}
