/*
 * Collects Contribuinte items for one year and bimestre. The public constructor requires a year of
 * 2020 or later and a bimestre from 1 to 6. These checks throw System.Exception rather than
 * NegocioException, so a handler that catches only NegocioException does not see them.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.Dominio
{
    public class LoteCadastroContribuinte : Lote
    {
        protected IList<Contribuinte> _contribuintes;

        /// <summary>
        /// Returns a fresh copy on each read; the lot itself changes only through
        /// AdicionarContribuinte and RemoverContribuinte.
        /// </summary>
        public virtual IReadOnlyCollection<Contribuinte> Contribuintes => _contribuintes.ToList();
        protected LoteCadastroContribuinte() { }

        public LoteCadastroContribuinte(short ano, short bimestre)
        {
            Ano = ValidarAno(ano);
            Bimestre = ValidarBimestre(bimestre);
            _contribuintes = new List<Contribuinte>();
        }

        public virtual void AdicionarContribuinte(Contribuinte contribuinte)
        {
            _contribuintes.Add(contribuinte);
        }

        private short ValidarAno(short ano)
        {
            if (ano < 2020)
            {
                throw new Exception("Não é permitido enviar prestação de contas de contribuinte para anos anteriores a 2020.");
            }
            return ano;
        }

        private short ValidarBimestre(short bimestre)
        {
            if (bimestre <= 0 || bimestre > 6)
            {
                throw new Exception("Bimestre fora do intervalo permitido (1 a 6).");
            }
            return bimestre;
        }


        public virtual void RemoverContribuinte(Contribuinte contribuinteAnterior)
        {
            // List.Remove drops the first item equal to the argument and does nothing if none
            // matches.
            _contribuintes.Remove(contribuinteAnterior);
        }

    }
}
