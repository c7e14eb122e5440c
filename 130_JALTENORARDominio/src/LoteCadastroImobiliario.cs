/*
 * Holds Cadastro items for one year and bimestre. The public constructor requires a year of 2020
 * or later and a bimestre from 1 to 6, and on failure it throws plain System.Exception, not
 * NegocioException.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.Dominio
{
    public class LoteCadastroImobiliario : Lote
    {

        protected IList<Cadastro> _cadastrosImobiliarios;

        /// <summary>
        /// Reading this property copies the list, so the lot changes only through the add and
        /// remove methods below.
        /// </summary>
        public virtual IReadOnlyCollection<Cadastro> CadastrosImobiliarios => _cadastrosImobiliarios.ToList();

        protected LoteCadastroImobiliario() { }

        public LoteCadastroImobiliario(short ano, short bimestre)
        {
            Ano = ValidarAno(ano);
            Bimestre = ValidarBimestre(bimestre);
            _cadastrosImobiliarios = new List<Cadastro>();
        }

        /// <summary>
        /// There is no duplicate or null check: a Cadastro added twice is held twice, and one
        /// removal drops only the first match.
        /// </summary>
        public virtual void AdicionarCadastroImobiliario(Cadastro cadastroImobiliario)
        {
            _cadastrosImobiliarios.Add(cadastroImobiliario);
        }

        public virtual void RemoverCadastroImobiliaria(Cadastro cadastroImobiliario)
        {
            _cadastrosImobiliarios.Remove(cadastroImobiliario);
        }

        private short ValidarAno(short ano)
        {
            if (ano < 2020)
            {
                throw new Exception("Não é permitido enviar prestação de contas de cadastro imobiliário para anos anteriores a 2020.");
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
    }
}
