/*
 * Builds S2299 event objects for event 2299 in layout version 02.05.00 from a list of dynamic
 * rows. Processar first checks PodeProcessar; on a match it creates one S2299 per row, filling Id,
 * ideEvento and ideEmpregador through inherited helpers, and fills ideVinculo and infoDeslig only
 * for inclusions. Any other event or version is passed to the base class. Failures are reported
 * with the registration and sequence of the row being read.
 */
using Dapper;
using GARMETIX.eSocial.eSocialFila.Critica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299;
using NLog;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        /// <summary>
        /// Both conditions must hold, so event 2299 under any other layout version returns false.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return (int)evento == 2299 && versaoLayout == EnumVersaoLayout.ver02_05_00;
        }

        /// <summary>
        /// Maps an integer code to a byte: inputs 0 through 4 all give 0, and any other value, such
        /// as 7 or -1, gives 5.
        /// </summary>
        public byte RetornaindCumprParc(int pindCumprParc) 
        {
            switch (pindCumprParc)
            {
                case 0:
                    {
                        return (byte)0;
                        break;
                    }
                case 1:
                    {
                        return (byte)0;
                        break;
                    }
                case 2:
                    {
                        return (byte)0;
                        break;
                    }
                case 3:
                    {
                        return (byte)0;
                        break;
                    }
                case 4:
                    {
                        return (byte)0;
                        break;
                    }
                default:
                    {
                        return (byte)5;
                        break;
                    }
                    
            }
        }
        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, GARMETIX.eSocial.Layouts.EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Declared outside the try so the catch can name the last row read; both stay 0 if the
            // failure comes before the first row.
            var matricula = 0;
            var sequencia = 0;
            try
            {
                if (PodeProcessar(evento, versaoLayout))
                {
                    List<IEventoEsocial> eventos = new List<IEventoEsocial>();
                    foreach (dynamic item in eventosProcessar)
                    {
                        // Members are read dynamically, so a missing member or a non-int value
                        // throws at runtime and is caught below.
                        matricula = (int)item.ideVinculo.cdmatricula;
                        sequencia = (int)item.ideVinculo.sqContrato;
                        var evt = new GARMETIX.eSocial.Layouts.ver02_05_00.S2299.S2299();

                        evt.evtDeslig.Id = this.PreencherId(item);
                        evt.evtDeslig.ideEvento = this.PreencherIdeEvento(item, versaoLayout);
                        evt.evtDeslig.ideEmpregador = this.PreencherIdeEmpregador(item);
                        // For any other operation the event carries only Id, ideEvento and
                        // ideEmpregador.
                        if (operacao == EnumOperacaoEvento.Inclusao)
                        {
                            evt.evtDeslig.ideVinculo = this.PreencherIdeVinculo(item);

                            evt.evtDeslig.infoDeslig = PreencherInfoDesligamento(item);
                        }
                        eventos.Add(evt);
                    }

                    return eventos;
                }

                // Reached only when this handler does not match the event and version.
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
            }
            catch (ExtratorException ee)
            {
                // An ExtratorException is rethrown as is, so it is not wrapped a second time.
                throw ee;
            }
            catch (Exception ex)
            {
                throw new ExtratorException($"Não foi possível processar funcionário matrícula {matricula} sequência {sequencia} ", ex);
            }
        }

    }
}
