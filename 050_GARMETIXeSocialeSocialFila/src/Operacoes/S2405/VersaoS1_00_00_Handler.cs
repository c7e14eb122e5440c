/*
 * Converts queued beneficiary records into eSocial S2405 events (beneficiary registration change)
 * for layout S-1.00.00, one event per input item. Processar first checks PodeProcessar and passes
 * any other event or version to the base handler. Otherwise it fills each event's header,
 * employer, beneficiary CPF and change date through the Preencher helpers. Errors other than
 * ExtratorException are wrapped with the matrícula and sequence of the item being processed.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2405;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405;
using GARMETIX.eSocial.eSocialFila.Critica;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2405
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// True only when the event is S2405 and the layout is S-1.00.00 together; any other pair
        /// is left to the base handler.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            bool eventoValido = evento == EnumEvento.S2405;
            bool versaoSuportada = versaoLayout == EnumVersaoLayout.v_S_01_00_00;

            return eventoValido && versaoSuportada;
        }

        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            int matriculaFuncionario = 0;
            int sequencialFuncionario = 0;

            try
            {
                var lista = new List<IEventoEsocial>();

                if (!this.PodeProcessar(evento, versaoLayout))
                {
                    lista = base.Processar(eventosProcessar, operacao, evento, versaoLayout);
                    return lista;
                }

                foreach (dynamic item in eventosProcessar)
                {
                    // Read before building so the catch block can name the failing item; these
                    // members are bound at run time, so an item lacking them throws here and is
                    // wrapped below.
                    matriculaFuncionario = item.beneficiario.cdMatricula; //indicativo de registro para processar
                    sequencialFuncionario = item.beneficiario.sqContrato;

                    // Instancia evento tipo S2405 - Alteração de Cadastro de Beneficiário
                    var registro = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405.S2405();

                    // Cabeçalho do evento
                    registro.evtCdBenefAlt.Id = this.PreencherId(item);
                    registro.evtCdBenefAlt.ideEvento = this.PreencherIdeEvento(item, versaoLayout);
                    registro.evtCdBenefAlt.ideEmpregador = this.PreencherIdeEmpregador(item);

                    registro.evtCdBenefAlt.ideBenef.cpfBenef = this.PreencherCpfBenef(item);
                    // Taken from the local clock at processing time, not from the item.
                    registro.evtCdBenefAlt.alteracao.dtAlteracao = DateTime.Now;

                    // Dependendo do layout de preenchimento do registro, assume o padrão
                    switch (operacao)
                    {
                        // Any other operation leaves dadosBenef unset, giving an event with only
                        // header, CPF and date.
                        case EnumOperacaoEvento.Inclusao:
                        case EnumOperacaoEvento.Alteracao:
                            registro.evtCdBenefAlt.alteracao.dadosBenef = this.PreencherBeneficiario(item);
                            break;
                    }

                    // Insere na lista para retorno do processamento
                    lista.Add(registro);
                }

                return lista;
            }
            catch (ExtratorException e)
            {
                throw e;
            }
            catch (Exception ex)
            {
                // If the failure comes before any item is read, both numbers show 0; otherwise
                // they show the last item reached.
                throw new ExtratorException(
                    string.Format("Não foi possível processar funcionário matrícula {0} sequência {1} ", matriculaFuncionario, sequencialFuncionario), ex);
            }
        }
    }
}
