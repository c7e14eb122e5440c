/*
 * Keeps BaixaCreditoTributario items for one year and bimestre in a private list that callers
 * change only through the add and remove methods. TipoArquivo is not set here and stays at its
 * default.
 */
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.Dominio
{
    public class LoteBaixaCreditoTributario : Lote
    {
        protected IList<BaixaCreditoTributario> _baixas;
        /// <summary>
        /// The year is checked before the bimestre, so a year below 2020 is reported first. Both
        /// checks must pass before the list is created.
        /// </summary>
        public LoteBaixaCreditoTributario(short ano, short bimestre)
        {
            Ano = ValidarAno(ano);
            Bimestre = ValidarBimestre(bimestre);
            _baixas = new List<BaixaCreditoTributario>();
        }

        /// <summary>
        /// Copies the list on every read, so callers can't alter the lot through the result, and
        /// each read costs a copy.
        /// </summary>
        public virtual IReadOnlyCollection<BaixaCreditoTributario> Baixas => _baixas.ToList();

        /// <summary>
        /// Skips both checks, leaving Ano and Bimestre at 0, but still creates the list.
        /// </summary>
        public LoteBaixaCreditoTributario()
        {
            _baixas = new List<BaixaCreditoTributario>();
        }

        public virtual void AdicionarBaixaCreditoTributario(BaixaCreditoTributario baixaCreditoTributario)
        {
            _baixas.Add(baixaCreditoTributario);
        }


        public virtual void RemoverBaixaCreditoTributario(BaixaCreditoTributario baixaCreditoTributario)
        {
            _baixas.Remove(baixaCreditoTributario);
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
