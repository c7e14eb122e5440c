/*
 * Base for a chain of handlers that turns dynamic event data into eSocial layout events. Handlers
 * are linked with SetNext, subclasses decide through PodeProcessar whether they handle an event
 * and layout version, and the base Processar just forwards to the next link. Shared helpers copy
 * the Id and the employer and transmitter identification from the dynamic input.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    public abstract class HandlerLayoutBase
    {
        protected HandlerLayoutBase _next;

        public abstract bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout);

        public HandlerLayoutBase SetNext(HandlerLayoutBase next)
        {
            _next = next;
            // Returns the successor rather than this, so a.SetNext(b).SetNext(c) builds the chain
            // a, b, c.
            return next;
        }

        public virtual List<IEventoEsocial> Processar(List<dynamic> dadosEventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            if (_next != null)
                return _next.Processar(dadosEventosProcessar, operacao, evento, versaoLayout);
            // Null means the end of the chain was reached without any handler producing a result.
            return null;
        }
        public virtual List<IEventoEsocial> Processar(dynamic dadosEventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            var dados = new List<dynamic>();
            dados.Add(dadosEventosProcessar);
            return Processar(dados, operacao, evento, versaoLayout);
        }
        protected string PreencherId(dynamic eventoProcessar)
        {
            // A null, empty or whitespace-only Id becomes an empty string.
            return !string.IsNullOrWhiteSpace(eventoProcessar.Id) ? eventoProcessar.Id : "";
        }
        protected TEmpregador PreencherIdeEmpregador(dynamic eventoProcessar)
        {
            var ideEmpregador = new TEmpregador();
            ideEmpregador.tpInsc = eventoProcessar.ideEmpregador.tpInsc;
            ideEmpregador.nrInsc = eventoProcessar.ideEmpregador.nrInsc;
            return ideEmpregador;
        }
        protected TTransmissor PreencherIdeTransmissor(dynamic eventoProcessar)
        {
            // Stays null when the input has no ideTransmissor.
            TTransmissor ideTransmissor = null;
            if (eventoProcessar.ideTransmissor != null)
            {
                ideTransmissor = new TTransmissor();
                ideTransmissor.tpInsc = eventoProcessar.ideTransmissor.tpInsc;
                ideTransmissor.nrInsc = eventoProcessar.ideTransmissor.nrInsc;
            }
            return ideTransmissor;
        }

    }
}
