using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.Utils.Critica
{
    /// <summary>
    /// One link of a chain of checks over the records of a file. Each node adds its issues to the
    /// list shared by the whole chain and passes the record on through base.Processar; a node that
    /// does not call it ends the chain for that record.
    /// </summary>
    public abstract class CriticaNode<T>
    {
        private readonly string _nomeArquivo;
        private readonly IList<CamposCritica> _criticas;
        private CriticaNode<T> _proximo;

        protected CriticaNode(string nomeArquivo, IList<CamposCritica> criticas)
        {
            _nomeArquivo = nomeArquivo;
            _criticas = criticas;
        }

        /// <summary>
        /// Links the given node after this one and returns it, so calls can be chained in the order
        /// the checks run.
        /// </summary>
        public CriticaNode<T> SetNext(CriticaNode<T> proximo)
        {
            _proximo = proximo;
            return proximo;
        }

        public virtual void Processar(T item)
        {
            if (_proximo != null)
            {
                _proximo.Processar(item);
            }
        }

        /// <summary>
        /// linha is the 1-based position of the record in the file, for the messages.
        /// </summary>
        public virtual void Processar(T item, int linha)
        {
            if (_proximo != null)
            {
                _proximo.Processar(item, linha);
            }
        }

        /// <summary>
        /// Records an issue under this node's file name. Issues are informative unless
        /// ehImpeditiva is passed as true.
        /// </summary>
        protected void AdicionaCritica(string mensagem, string tutorial = "", bool ehImpeditiva = false)
        {
            _criticas.Add(new CamposCritica
            {
                NomeArquivo = _nomeArquivo,
                Mensagem = mensagem,
                Tutorial = tutorial,
                EhImpeditiva = ehImpeditiva
            });
        }
    }
}
