/*
 * Builds eSocial S-2200 admission events for layout S-1.00.00 from pending records. Processar
 * turns each dynamic record into an S2200 object with its Id, event and employer identification,
 * and adds worker and contract data only for inclusions and alterations. Other event/layout pairs
 * go to the base handler, and unexpected errors are wrapped with the worker's registration and
 * sequence.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;
using GARMETIX.eSocial.Utils;
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.eSocialFila.Critica;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        /// <summary>
        /// Only an uppercase 'N' gives 2; any other character, including 'n' or a blank, gives 1.
        /// </summary>
        protected byte RetornaOpcaoFGTS(char popcFGTS)
        {
            if (popcFGTS == 'N')
                return 2;
            return 1;
        }

        /// <summary>
        /// Accepts 1–3, 5–9 and 99, so 4 or 10 return false.
        /// </summary>
        private static bool EhValorValidotpProv(byte tpProv)
        {
            return (tpProv >= 1 && tpProv <= 3)
            || (tpProv >= 5 && tpProv <= 9) || (tpProv == 99);
        }

        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return (int)evento == 2200
                && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
        }

        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Declared outside the try so the catch can name the record that failed; both stay 0
            // if the failure comes before the first record is read.
            int cd_matricula = 0;
            int cd_sequ = 0;
            try
            {
                if (PodeProcessar(evento, versaoLayout))
                {
                    List<IEventoEsocial> eventos = new List<IEventoEsocial>();
                    // The members are resolved at runtime, so a record without them throws and is
                    // wrapped by the general catch.
                    foreach (dynamic pendencia in eventosProcessar)
                    {
                        cd_matricula = pendencia.trabalhador.cdMatricula;
                        cd_sequ = pendencia.trabalhador.sqContrato;

                        // Monta o evento
                        GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200.S2200 s2200 = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200.S2200();
                        s2200.evtAdmissao.Id = PreencherId(pendencia);
                        s2200.evtAdmissao.ideEvento = PreencherIdeEvento(pendencia, versaoLayout);
                        s2200.evtAdmissao.ideEmpregador = PreencherIdeEmpregador(pendencia);
                        // Other operations carry only the identification groups, leaving
                        // trabalhador and vinculo unset.
                        if (operacao == EnumOperacaoEvento.Alteracao || operacao == EnumOperacaoEvento.Inclusao)
                        {
                            s2200.evtAdmissao.trabalhador = PreencherTrabalhador(pendencia);
                            s2200.evtAdmissao.vinculo = PreencherVinculo(pendencia);
                        }

                        eventos.Add(s2200);
                    }
                    return eventos;
                }
                else
                    return base.Processar(eventosProcessar, operacao, evento, versaoLayout);

            }
            catch(ExtratorException eex)
            {
                // Caught separately so an ExtratorException is not wrapped a second time by the
                // general catch below.
                throw eex;
            }
            catch (Exception ex)
            {
                throw new ExtratorException($"Não foi possível processar funcionário matrícula {cd_matricula} sequência {cd_sequ} ", ex);
            }
        }
    }
}
