/*
 * Carries one class/level/band record for a cargo, with salary-structure keys, sequence and level
 * numbers and a base salary. It comes with an equality comparer that treats two records as the
 * same when cdEmpresa and nrId match, ignoring every other field.
 */
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class ClasseNivelFaixaDominio
    {
        public int cdEmpresa { get; set; }
        public string CodigoClasseNivelFaixa { get; set; } // codigo alfanumérico para o TCE
        public string CodigoCargo { get; set; } // code do nrOrgao + cdCargo
        public string Nome { get; set; }
        public double VencimentoBase { get; set; }
        public int cdCargo { get; set; }
        public int cdEstruturaSalarial { get; set; }
        public int cdGrupoFaixaSalarial { get; set; }
        public int nrSequenciaFaixa { get; set; }
        public int nrNivelCargo { get; set; }
        public int nrId { get; set; }

        public override string ToString()
        {
            // Shows only the two fields the comparer uses, so log lines identify a record the same
            // way equality does.
            return string.Format("cdEmpresa:{0}, nrId:{1}", cdEmpresa, nrId);
        }
    }

    /// <summary>
    /// Equality and hashing both use only cdEmpresa and nrId, so Distinct or a HashSet built with
    /// this comparer keeps one record per pair even when names or salaries differ.
    /// </summary>
    class ClasseNivelFaixaDominioComparer : IEqualityComparer<ClasseNivelFaixaDominio>
    {
        public bool Equals(ClasseNivelFaixaDominio x, ClasseNivelFaixaDominio y)
        {
            //Check whether the objects are the same object.
            if (System.Object.ReferenceEquals(x, y))
            {
                return true;
            }

            //Check whether any of the objects is null.
            if (x == null || y == null)
            {
                return false;
            }

            return x.cdEmpresa == y.cdEmpresa && x.nrId == y.nrId;
        }

        public int GetHashCode(ClasseNivelFaixaDominio ClasseNivelFaixaDominio)
        {
            //Check whether the object is null
            if (ClasseNivelFaixaDominio == null) return 0;

            int hashProdPCodigo = (ClasseNivelFaixaDominio.nrId != 0) ? ClasseNivelFaixaDominio.nrId.GetHashCode() : 0;

            int hashProdNome = ClasseNivelFaixaDominio.cdEmpresa.GetHashCode();

            // XOR of the two field hashes. Equals compares exactly these fields, so equal records
            // always hash alike. Example: cdEmpresa 3 and nrId 5 give 5 ^ 3 = 6, since Int32
            // hashes to its own value.
            return hashProdPCodigo ^ hashProdNome;
        }
    }
}
