/*
 * Holds one bond row for a person's contract, with CPF, matricula, cargo, bond type, admission
 * date and origin-benefit fields. It comes with a comparer that treats rows as equal when
 * cdEmpresa and cdPessoa match.
 */
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class VinculoDominio
    {
        public int cdEmpresa { get; set; }
        public string cdPessoa { get; set; }
        public string CPFServidor { get; set; }
        public string Matricula { get; set; }
        public string cdCargo { get; set; }
        public Enums.TipoVinculoPE TipoVinculo { get; set; }  //  tipo de vinculo 
        public int cdTipoVinculo { get; set; }
        public DateTime DataAdmissao { get; set; }
        public string OrigemBeneficioMatricula { get; set; }
        public string OrigemBeneficioNome { get; set; }
        public string OrigemBeneficioCPF { get; set; }
        public string cdMatricula { get; set; }
        public int sqContrato { get; set; }
        /// <summary>
        /// The origin matricula and contract are integers, while cdMatricula on this row is a
        /// string.
        /// </summary>
        public int cdMatriculaOrigem { get; set; }
        public int sqContratoOrigem { get; set; }

        public override string ToString()
        {
            return string.Format("cdEmpresa:{0}, cdPessoa:{1}", cdEmpresa, cdPessoa);
        }
    }

    /// <summary>
    /// Only cdEmpresa and cdPessoa count, so two contracts of one person collapse to a single row
    /// under Distinct with this comparer.
    /// </summary>
    class VinculoDominioComparer : IEqualityComparer<VinculoDominio>
    {
        public bool Equals(VinculoDominio x, VinculoDominio y)
        {

            if (System.Object.ReferenceEquals(x, y))
            {
                return true;
            }

            if (x == null || y == null)
            {
                return false;
            }

            return x.cdEmpresa == y.cdEmpresa && x.cdPessoa == y.cdPessoa;
        }

        public int GetHashCode(VinculoDominio VinculoDominio)
        {
            if (VinculoDominio == null) return 0;

            // A null cdPessoa hashes to 0, in line with Equals, where two null values compare
            // equal.
            int hasVinculoDominioCodigo = VinculoDominio.cdPessoa == null ? 0 : VinculoDominio.cdPessoa.GetHashCode();
            int hashVinculoDominioNome = VinculoDominio.cdEmpresa.GetHashCode();

            // XOR of both field hashes, so rows that compare equal always hash alike.
            return hasVinculoDominioCodigo ^ hashVinculoDominioNome;
        }
    }
}
