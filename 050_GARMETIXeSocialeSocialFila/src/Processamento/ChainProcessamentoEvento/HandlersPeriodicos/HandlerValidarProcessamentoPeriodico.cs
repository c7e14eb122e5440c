/*
 * Part of the periodic-event chain. It never claims an event: PodeProcessar always returns false,
 * and Processar discards that result and only passes the event on to base.Processar.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;

using GARMETIX.GP.Utils;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersPeriodicos
{
    /// <summary>
    /// j.3 Para eventos periódicos desconsiderar eventos anteriores no processamento.
    /// </summary>
    public class HandlerValidarProcessamentoPeriodico : HandlerPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        public override bool PodeProcessar(EventoNaFila parFilaEvento)
        {
            return false;
        }

        public override void Processar(EventoNaFila parFilaEvento)
        {
            PodeProcessar(parFilaEvento);

            base.Processar(parFilaEvento);
        }
    }
}
