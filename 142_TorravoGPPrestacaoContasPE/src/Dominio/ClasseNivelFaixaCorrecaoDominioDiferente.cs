/*
 * Equality comparer that pairs rows with the same cdEmpresa and nrId whose cdClasseNivelFaixa
 * differs, which picks out changed records.
 */
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class ClasseNivelFaixaCorrecaoDominioDiferente : IEqualityComparer<ClasseNivelFaixaCorrecaoDominioAux>
    {
        public bool Equals(ClasseNivelFaixaCorrecaoDominioAux x1, ClasseNivelFaixaCorrecaoDominioAux x2)
        {
            if (x1 == x2)
                return true;

            if (x1 == null || x2 == null)
                return false;

            // Example: the same company and id with codes "A1" and "B2" match. Identical codes do
            // not match, unless both arguments are the same object.
            return x1.cdEmpresa == x2.cdEmpresa && x1.nrId == x2.nrId && (x1.cdClasseNivelFaixa != x2.cdClasseNivelFaixa);
        }

        public int GetHashCode(ClasseNivelFaixaCorrecaoDominioAux obj)
        {
            if (obj == null)
                return 0;
            return obj.nrId.GetHashCode();
        }

    }
}
