/*
 * Base of a chain of responsibility: each handler holds a link to the next one, and the default
 * Processar only forwards the queued event to it, so the chain ends at the first null link.
 */
using GARMETIX.eSocial.Model;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersComuns
{
    public abstract class HandlerBase
    {
        protected HandlerBase _next;
        public abstract bool PodeProcessar(EventoNaFila eventoNaFila);

        protected HandlerBase() { }

        /// <summary>
        /// Returns the handler it was given, so links can be chained as a.SetNext(b).SetNext(c).
        /// </summary>
        public HandlerBase SetNext(HandlerBase next)
        {
            _next = next;
            return next;
        }

        public virtual void Processar(EventoNaFila eventoNaFila)
        {
            if (_next != null)
            {
                _next.Processar(eventoNaFila);
            }
        }
    }
}
