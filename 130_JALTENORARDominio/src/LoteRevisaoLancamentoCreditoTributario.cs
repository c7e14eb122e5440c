/*
 * Groups RevisaoLancamentoCreditoTributario items for one year and bimestre. The two-argument
 * constructor rejects a year below 2020 and a bimestre outside 1 to 6 with NegocioException. The
 * parameterless one skips these checks and leaves both at 0, while still creating the list.
 */
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.Dominio
{
    public class LoteRevisaoLancamentoCreditoTributario : Lote
    {
        protected IList<RevisaoLancamentoCreditoTributario> _revisoes;
        /// <summary>
        /// The year is validated before the bimestre, so when both are wrong the year message is
        /// the one thrown.
        /// </summary>
        public LoteRevisaoLancamentoCreditoTributario(short ano, short bimestre)
        {
            Ano = ValidarAno(ano);
            Bimestre = ValidarBimestre(bimestre);
            _revisoes = new List<RevisaoLancamentoCreditoTributario>();
        }

        /// <summary>
        /// A copy is built on each read; to change the lot, use the add and remove methods.
        /// </summary>
        public virtual IReadOnlyCollection<RevisaoLancamentoCreditoTributario> Revisoes => _revisoes.ToList();

        public LoteRevisaoLancamentoCreditoTributario()
        {
            _revisoes = new List<RevisaoLancamentoCreditoTributario>();
        }

        public virtual void AdicionarRevisaoLancamentoCreditoTributario(RevisaoLancamentoCreditoTributario revisaoLancamentoCreditoTributario)
        {
            // Accepts any item, null and repeats included.
            _revisoes.Add(revisaoLancamentoCreditoTributario);
        }


        public virtual void RemoverRevisaoLancamentoCreditoTributario(RevisaoLancamentoCreditoTributario revisaoLancamentoCreditoTributario)
        {
            // Drops only the first equal item; an absent item is ignored.
            _revisoes.Remove(revisaoLancamentoCreditoTributario);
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
