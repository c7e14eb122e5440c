/*
 * Gathers PropriedadeImobiliaria items for one year and bimestre. The two-argument constructor
 * rejects years before 2020 and bimestres outside 1 to 6 with NegocioException. The public
 * parameterless one skips both checks and leaves them at 0, but still creates the list, so adding
 * and reading work either way.
 */
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.Dominio
{
    public class LoteCadastroPropriedadeImobiliaria : Lote
    {

        protected IList<PropriedadeImobiliaria> _cadastrosPropriedadesImobiliarias;
        public LoteCadastroPropriedadeImobiliaria(short ano, short bimestre)
        {
            Ano = ValidarAno(ano);
            Bimestre = ValidarBimestre(bimestre);
            _cadastrosPropriedadesImobiliarias = new List<PropriedadeImobiliaria>();
        }

        /// <summary>
        /// Builds a new list on each read; changes made to it don't reach the lot.
        /// </summary>
        public virtual IReadOnlyCollection<PropriedadeImobiliaria> CadastrosPropriedadesImobiliarias => _cadastrosPropriedadesImobiliarias.ToList();
        public LoteCadastroPropriedadeImobiliaria()
        {
            _cadastrosPropriedadesImobiliarias = new List<PropriedadeImobiliaria>();
        }

        /// <summary>
        /// Adds without checking for null or duplicates, so the same item can be held more than
        /// once.
        /// </summary>
        public virtual void AdicionarCadastroPropriedadeImobiliaria(PropriedadeImobiliaria cadastroPropriedadeImobiliaria)
        {
            _cadastrosPropriedadesImobiliarias.Add(cadastroPropriedadeImobiliaria);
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


        /// <summary>
        /// Removes only the first item equal to the argument; if none matches, the list is left as
        /// it was.
        /// </summary>
        public virtual void RemoverPropriedadeImobiliaria(PropriedadeImobiliaria propriedadeImobiliariaAnterior)
        {
            _cadastrosPropriedadesImobiliarias.Remove(propriedadeImobiliariaAnterior);
        }
    }
}
