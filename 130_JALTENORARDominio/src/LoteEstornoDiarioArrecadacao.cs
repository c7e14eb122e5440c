/*
 * Holds EstornoDiarioArrecadacao items for one year and bimestre. The two-argument constructor
 * requires a year of 2020 or later and a bimestre from 1 to 6, and throws NegocioException
 * otherwise. The parameterless constructor skips both checks but still creates the list.
 */
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.Dominio
{
    public class LoteEstornoDiarioArrecadacao : Lote
    {
        /// <summary>
        /// Subclasses can reach this list directly; other code goes through the add and remove
        /// methods.
        /// </summary>
        protected IList<EstornoDiarioArrecadacao> _estornos;
        public LoteEstornoDiarioArrecadacao(short ano, short bimestre)
        {
            Ano = ValidarAno(ano);
            Bimestre = ValidarBimestre(bimestre);
            _estornos = new List<EstornoDiarioArrecadacao>();
        }

        /// <summary>
        /// Copies the list on every read, so it is a snapshot, not a live view.
        /// </summary>
        public virtual IReadOnlyCollection<EstornoDiarioArrecadacao> Estornos => _estornos.ToList();

        public LoteEstornoDiarioArrecadacao()
        {
            _estornos = new List<EstornoDiarioArrecadacao>();
        }

        public virtual void AdicionarEstornoDiarioArrecadacao(EstornoDiarioArrecadacao estornoDiarioArrecadacao)
        {
            _estornos.Add(estornoDiarioArrecadacao);
        }


        /// <summary>
        /// Uses equality to find the item, drops only its first occurrence, and silently ignores an
        /// item that isn't present.
        /// </summary>
        public virtual void RemoverEstornoDiarioArrecadacao(EstornoDiarioArrecadacao estornoDiarioArrecadacao)
        {
            _estornos.Remove(estornoDiarioArrecadacao);
        }


        private short ValidarAno(short ano)
        {
            if (ano < 2020)
            {
                throw new NegocioException("Não é permitido enviar prestação de contas de propriedade imobiliaria para anos anteriores a 2020.");
            }
            return ano;
        }

        private short ValidarBimestre(short bimestre)
        {
            if (bimestre <= 0 || bimestre > 6)
            {
                throw new NegocioException("Bimestre fora do intervalo permitido (1 a 6).");
            }
            return bimestre;
        }
    }
}
