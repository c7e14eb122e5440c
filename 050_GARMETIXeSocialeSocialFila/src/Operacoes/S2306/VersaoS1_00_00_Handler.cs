/*
 * Builds version S-1.0.0 layout objects for event 2306 from loosely typed source records, one
 * event per record, in input order. The handler claims only that event and version and passes
 * anything else to the base handler. Any failure other than an ExtratorException is wrapped in one
 * that names the employee registration and contract sequence last read.
 */
using GARMETIX.eSocial.eSocialFila.Critica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // The cast compares the enum's numeric value with 2306, so both conditions must hold.
            return (int)evento == 2306 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
        }
        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // These are declared outside the try so the catch can report them; they stay 0 if a
            // failure happens before the first record is read.
            int cdMatricula = 0;
            int sqContrato = 0;
            try
            {
                if (PodeProcessar(evento, versaoLayout))
                {
                    var listaEventos = new List<IEventoEsocial>();

                    // Members are resolved at runtime, so a record missing a field throws here and
                    // gets wrapped below.
                    foreach (dynamic item in eventosProcessar)
                    {
                        // These are set before the event is built, so a failure in any fill step
                        // reports this record.
                        cdMatricula = item.trabalhador.cdMatricula;
                        sqContrato = item.trabalhador.sqContrato;
                        var evtEvento = new Layouts.v_S_01_00_00.S2306.S2306
                        {
                            evtTSVAltContr =
                            {
                                Id = PreencherId(item),
                                ideEvento = PreencherIdeEvento(item, versaoLayout),
                                ideEmpregador = PreencherIdeEmpregador(item),
                                ideTrabSemVinculo = PreencherTrabSemVinculo(item),
                                infoTSVAlteracao = PreencherinfoTSVAlteracao(item)
                            }
                        };
                        listaEventos.Add(evtEvento);
                    }

                    return listaEventos;

                }
                else
                {
                    return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
                }
            }
            catch (ExtratorException)
            {
                // Rethrowing as is avoids wrapping an already-described error a second time.
                throw;
            }
            catch (Exception ex)
            {
                throw new ExtratorException($"Não foi possível processar funcionário matrícula {cdMatricula} sequência {sqContrato} ", ex);
            }
        }
    }
}
