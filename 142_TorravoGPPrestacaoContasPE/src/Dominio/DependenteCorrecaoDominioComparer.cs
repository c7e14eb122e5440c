/*
 * Equality comparer that treats two dependant rows as one record when cdEmpresa and
 * cdPessoaDependente match, ignoring every other field.
 */
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class DependenteCorrecaoDominioComparer : IEqualityComparer<DependenteCorrecaoDominioAux>
    {
        public bool Equals(DependenteCorrecaoDominioAux x1, DependenteCorrecaoDominioAux x2)
        {
            if (x1 == x2)
                return true;
            if (x1 == null || x2 == null)
                return false;
            return x1.cdEmpresa == x2.cdEmpresa && x1.cdPessoaDependente == x2.cdPessoaDependente;
        }

        public int GetHashCode(DependenteCorrecaoDominioAux obj)
        {
            if (obj == null)
                return 0;
            // Hashing cdPessoaDependente alone agrees with Equals, since equal rows share it.
            return obj.cdPessoaDependente.GetHashCode();
        }
    }
}
