/*
 * Handles S-3000 deletion events. It loads the queued event that the deletion points to and reads
 * the deleted event type from the deletion's XML. It then hands both events to a deletion rule
 * chosen by that type. Afterwards the event is passed on down the chain whether or not it was an
 * S-3000.
 */
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Exclusao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using System;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersComuns
{
    public class HandlerS3000 : HandlerEventoBase
    {
        public HandlerS3000() : base() { }

        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            return eventoNaFila.TipoEvento == EnumEvento.S3000;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                //Através de uma busca na fila, o S3000 evento de exclusão faz uma referência com o evento que deve excluir.
                EventoNaFila eventoASerExcluido = (EventoNaFila)daoFila.Get(eventoNaFila.ID_Evento_Origem);

                //Conforme o tipo do evento, temos uma regra específica de exclusão.
                EnumEvento tipoEvento = ObterEnumEventoASerExcluido(eventoNaFila);

                ObterRegraExclusao(tipoEvento).ProcessarExclusao(eventoNaFila, eventoASerExcluido);
            }

            // Reached for every event, so later handlers in the chain still run after a deletion
            // has been processed.
            base.Processar(eventoNaFila);
        }

        private ExclusaoS3000Base ObterRegraExclusao(EnumEvento tipoEvento)
        {
            ExclusaoS3000Base regraExclusao;

            // Four event types have their own deletion rule; any other type falls back to
            // ExclusaoNormal.
            switch (tipoEvento)
            {
                case EnumEvento.S2200:
                    regraExclusao = new ExclusaoS2200();
                    break;
                case EnumEvento.S2230:
                    regraExclusao = new ExclusaoS2230();
                    break;
                case EnumEvento.S2231:
                    regraExclusao = new ExclusaoS2231();
                    break;
                case EnumEvento.S2300:
                    regraExclusao = new ExclusaoS2300();
                    break;
                default:
                    regraExclusao = new ExclusaoNormal();
                    break;
            }

            return regraExclusao;
        }

        public static EnumEvento ObterEnumEventoASerExcluido(EventoNaFila evtS3000)
        {
            // Example: a tpEvento of "S-2200" loses its hyphen to become "S2200", which Enum.Parse
            // maps to EnumEvento.S2200; a value with no matching member makes Enum.Parse throw.
            string tipoEventoExcluido = XMLHelper.RecuperarValorTagXml(evtS3000.Xml_Evento, "tpEvento");
            tipoEventoExcluido = tipoEventoExcluido.Replace("-", string.Empty);

            return (EnumEvento)Enum.Parse(typeof(EnumEvento), tipoEventoExcluido);
        }

    }
}
