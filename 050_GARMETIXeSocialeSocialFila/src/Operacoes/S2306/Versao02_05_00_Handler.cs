/*
 * Turns a list of dynamic input records into S2306 event objects for layout version 02.05.00, one
 * event per record. Each event's Id, ideEvento, ideEmpregador, ideTrabSemVinculo and
 * infoTSVAlteracao come from Preencher helpers, each given the same record. Requests for any other
 * event or version go to the base handler.
 */
using GARMETIX.eSocial.eSocialFila.Critica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2306;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Returns true only for S2306 paired with ver02_05_00.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return (evento == EnumEvento.S2306 && versaoLayout == EnumVersaoLayout.ver02_05_00);
        }


        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Declared outside the try so the catch can name the record that failed; both stay 0
            // if the failure comes before the first record is read.
            int matricula = 0,
                sequencia = 0;

            try
            {
                if (PodeProcessar(evento, versaoLayout))
                {
                    List<IEventoEsocial> eventos = new List<IEventoEsocial>();

                    // Members resolve at run time, so a record without trabalhador throws here and
                    // is wrapped below.
                    foreach (dynamic item in eventosProcessar)
                    {
                        matricula = item.trabalhador.cdMatricula;
                        sequencia = item.trabalhador.sqContrato;

                        GARMETIX.eSocial.Layouts.ver02_05_00.S2306.S2306 s2306 = new GARMETIX.eSocial.Layouts.ver02_05_00.S2306.S2306();

                        s2306.evtTSVAltContr.Id = PreencherId(item);

                        s2306.evtTSVAltContr.ideEvento = PreencherIdeEvento(item, versaoLayout);

                        s2306.evtTSVAltContr.ideEmpregador = PreencherIdeEmpregador(item);

                        s2306.evtTSVAltContr.ideTrabSemVinculo = PreencherTrabalhador(item);

                        s2306.evtTSVAltContr.infoTSVAlteracao = PreencherinfoTSVAlteracao(item);

                        eventos.Add(s2306);
                    }

                    return eventos;
                }
                else
                {
                    return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
                }


            }
            catch (ExtratorException ex)
            {
                // Errors already of this type pass through without a second wrapper.
                throw ex;
            }
            catch (Exception ex)
            {
                // Any other failure is wrapped with the matricula and sequencia of the record
                // being processed.
                throw new ExtratorException(String.Format("Não foi possível processar funcionário matrícula {0} sequência {1} ", matricula, sequencia), ex);
            }
        }

    }
}
