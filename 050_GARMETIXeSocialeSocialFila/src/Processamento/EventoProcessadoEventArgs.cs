/*
 * Event data pairing a processed queue item with the count of events being processed at that
 * moment.
 */
using GARMETIX.eSocial.Model;
using System;

namespace GARMETIX.eSocial.eSocialFila.Processamento
{
    public class EventoProcessadoEventArgs : EventArgs
    {
        public int TotalEventosSendoProcessados { get; set; }
        public EventoNaFila EventoProcessado { get; set; }
    }
}
