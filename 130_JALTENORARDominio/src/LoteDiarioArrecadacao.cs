/*
 * Collects DiarioArrecadacao items for a year and bimestre, which are validated only by the
 * two-argument constructor. Example: bimestre 0 or 7 throws and 1 through 6 pass; year 2019 throws
 * and 2020 passes. The parameterless constructor leaves both at 0.
 */
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.Dominio
{
    public class LoteDiarioArrecadacao : Lote
    {
        /// <summary>
        /// Being protected, the list can be changed directly by subclasses without going through
        /// the add and remove methods.
        /// </summary>
        protected IList<DiarioArrecadacao> _diarios;
        public LoteDiarioArrecadacao(short ano, short bimestre)
        {
            Ano = ValidarAno(ano);
            Bimestre = ValidarBimestre(bimestre);
            _diarios = new List<DiarioArrecadacao>();
        }

        /// <summary>
        /// Returns a fresh copy each time, so the caller holds a snapshot that later additions do
        /// not change.
        /// </summary>
        public virtual IReadOnlyCollection<DiarioArrecadacao> Diarios => _diarios.ToList();

        public LoteDiarioArrecadacao()
        {
            _diarios = new List<DiarioArrecadacao>();
        }

        public virtual void AdicionarDiarioArrecadacao(DiarioArrecadacao diarioArrecadacao)
        {
            _diarios.Add(diarioArrecadacao);
        }


        public virtual void RemoverDiarioArrecadacao(DiarioArrecadacao diarioArrecadacao)
        {
            _diarios.Remove(diarioArrecadacao);
        }


        private short ValidarAno(short ano)
        {
            if (ano < 2020) 
            {
                throw new NegocioException("Não é permitido enviar prestação de contas de propriedade imobiliaria para anos anteriores a 2020." );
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
