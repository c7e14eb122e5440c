/*
 * Provides checks shared by table-event handlers that compare an event with the previous queued
 * event for the same item. One detects a change in the start-of-validity date; the other detects
 * an initial load whose previous inclusion the communicator marked INCORRETO.
 */
using System;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersComuns;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersTabelas
{
    /// <summary>
    /// Handler base para os eventos referente as Tabelas/Tributação do e-Social
    /// </summary>
    public abstract class HandlerTabelasBase : HandlerEventoBase
    {
        /// <returns>True - Se a data de inicio de validade é diferente do evento anterior </returns>
        protected bool HouveAlteracaoDeIniValid(EventoNaFila eventoNaFila)
        {
            // With no previous event, the comparison is against DateTime.MinValue, so any real
            // current date counts as a change.
            var dataIniValidadeAnterior = DateTime.MinValue;
            // TipoEvento is cast to EnumEventosTabelas to tell the date reader which table layout
            // to use.
            var dataIniValidadeAtual = EventoUtils.RetornaDataInicioValidadeEvento(eventoNaFila.Xml_Evento, (EnumEventosTabelas)eventoNaFila.TipoEvento);

            if (eventoNaFila.EventoAnteriorNaFila != null)
            {
                dataIniValidadeAnterior = EventoUtils.RetornaDataInicioValidadeEvento(eventoNaFila.EventoAnteriorNaFila.Xml_Evento, (EnumEventosTabelas)eventoNaFila.TipoEvento);
            }

            return dataIniValidadeAtual != dataIniValidadeAnterior;
        }

        /// <summary>
        /// Returns true only when EventoExisteNoComunicador passes and the previous event is a
        /// communicator INCLUSAO with status INCORRETO and In_Carga_Inicial equal to -1.
        /// </summary>
        protected bool EhUmaCargaInicialQueFalhou(EventoNaFila eventoNaFila)
        {
            if (EventoExisteNoComunicador(eventoNaFila))
            {
                if (eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.INCLUSAO &&
                        eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.Status == StatusEventoComunicador.INCORRETO &&
                            eventoNaFila.EventoAnteriorNaFila.In_Carga_Inicial == -1)
                            {
                                return true;
                            }
                            return false;
            }
            return false;
        }
    }
}
