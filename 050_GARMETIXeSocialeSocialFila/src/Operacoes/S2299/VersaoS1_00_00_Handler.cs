/*
 * Converts dynamic source records into S-2299 layout objects for layout version v_S_01_00_00.
 * Processar checks PodeProcessar first; on a match it builds one S2299 per record, filling Id,
 * ideEvento and ideEmpregador through inherited Preencher methods. It adds ideVinculo and
 * infoDeslig only for Inclusao. Failures other than ExtratorException are wrapped with the
 * matrícula and sequência of the record being read.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.eSocialFila.Critica;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // The event enum is compared by its numeric value, so only event 2299 paired with this
            // exact layout version matches.
            return (int)evento == 2299 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
        }

        /// <summary>
        /// Values 0 through 4 all give 0, and any other value gives 5; for example, 3 returns 0 and
        /// 7 returns 5.
        /// </summary>
        public byte RetornaindCumprParc(int pindCumprParc)
        {
            switch (pindCumprParc)
            {
                case 0:
                    return 0;
                case 1:
                    return 0;
                case 2:
                    return 0;
                case 3:
                    return 0;
                case 4:
                    return 0;
                default:
                    return 5;
            }
        }

        public override List<IEventoEsocial> Processar(List<dynamic> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Declared outside the try so the catch can report the last record read; if the
            // failure comes before the first record, both show 0.
            int lMatricula = 0;
            int lSequencial = 0;
            try
            {
                if (PodeProcessar(evento, versaoLayout))
                {
                    var eventos = new List<IEventoEsocial>();

                    foreach (var evt in eventosProcessar)
                    {
                        lMatricula = evt.ideVinculo.cdmatricula;
                        lSequencial = evt.ideVinculo.sqContrato;
                        var s2299 = new global::GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299.S2299();
                        s2299.evtDeslig.Id = this.PreencherId(evt);
                        s2299.evtDeslig.ideEvento = this.PreencherIdeEvento(evt, versaoLayout);
                        s2299.evtDeslig.ideEmpregador = this.PreencherIdeEmpregador(evt);
                        // Any other operation produces an event carrying only the identification
                        // groups.
                        if (operacao == EnumOperacaoEvento.Inclusao)
                        {
                            s2299.evtDeslig.ideVinculo = this.PreencherIdeVinculo(evt);
                            s2299.evtDeslig.infoDeslig = this.PreencherInfoDesligamento(evt);
                        }

                        eventos.Add(s2299);
                    }

                    return eventos;
                }
                // Event and version pairs this handler does not match are passed to the base
                // handler unchanged.
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
            }
            catch (ExtratorException ex)
            {
                // Rethrown as is so it is not wrapped a second time by the general catch below.
                throw ex;
            }
            catch (Exception e)
            {
                throw new ExtratorException(string.Format("Não foi possível processar funcionário matrícula {0} sequência {1} ", lMatricula, lSequencial), e);
            }
        }
    }
}
