/*
 * Equality comparer that treats two rows as the same record when cdEmpresa and nrId match,
 * whatever their class/level/band code.
 */
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class ClasseNivelFaixaCorrecaoDominioComparer : IEqualityComparer<ClasseNivelFaixaCorrecaoDominioAux>
    {
        public bool Equals(ClasseNivelFaixaCorrecaoDominioAux x1, ClasseNivelFaixaCorrecaoDominioAux x2)
        {
            if (x1 == x2)
                return true;
            if (x1 == null || x2 == null)
                return false;
            return x1.cdEmpresa == x2.cdEmpresa && x1.nrId == x2.nrId;
        }

        public int GetHashCode(ClasseNivelFaixaCorrecaoDominioAux obj)
        {
            if (obj == null)
                return 0;
            // Hashing nrId alone stays consistent with Equals, since equal rows always share nrId.
            return obj.nrId.GetHashCode();
        }
    }
}
