/*
 * Groups LancamentoCreditoTributario entries for one year and bimestre. Each entry arrives already
 * validated by its own constructor, and this class adds no further checks on it. The two-argument
 * constructor requires a year of 2020 or later and a bimestre from 1 to 6. The parameterless one
 * leaves both at 0.
 */
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.Dominio
{
    public class LoteLancamentoCreditoTributario : Lote
    {
        protected IList<LancamentoCreditoTributario> _lancamentoCreditosTributarios;
        public LoteLancamentoCreditoTributario(short ano, short bimestre)
        {
            Ano = ValidarAno(ano);
            Bimestre = ValidarBimestre(bimestre);
            // The list is created only after both checks pass, so a failed check throws before the
            // object is usable.
            _lancamentoCreditosTributarios = new List<LancamentoCreditoTributario>();
        }



        /// <summary>
        /// Each read makes a new list, so the lot can't be changed through the returned collection.
        /// </summary>
        public virtual IReadOnlyCollection<LancamentoCreditoTributario> LancamentoCreditosTributarios => _lancamentoCreditosTributarios.ToList();

        public LoteLancamentoCreditoTributario()
        {
            _lancamentoCreditosTributarios = new List<LancamentoCreditoTributario>();
        }

        /// <summary>
        /// Does not check for null or for an entry already present; adding twice holds it twice.
        /// </summary>
        public virtual void AdicionarLancamentoCreditoTributario(LancamentoCreditoTributario lancamentoCreditoTributario)
        {
            _lancamentoCreditosTributarios.Add(lancamentoCreditoTributario);
        }


        public virtual void RemoverLancamentoCreditoTributario(LancamentoCreditoTributario lancamentoCreditoTributario)
        {
            // Removes the first equal entry only and does nothing when none is found.
            _lancamentoCreditosTributarios.Remove(lancamentoCreditoTributario);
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
