/*
 * Holds one dependent linked to a servant's contract. It carries the servant's CPF, matricula,
 * cargo and bond type alongside the dependent's name, birth date, CPF, kinship and inclusion date.
 * It comes with a comparer that identifies dependents by cdEmpresa and cdPessoaDependente alone.
 */
using System;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class DependenteDominio
    {
        public int cdEmpresa { get; set; }
        public string NomeServidor { get; set; }
        public string cdMatricula { get; set; }
        public int sqContrato { get; set; }
        public string cdCargo { get; set; }
        public string cdPessoaDependente { get; set; }
        public string cdDependente { get; set; }
        public string CPFServidor { get; set; }
        public string Matricula { get; set; }
        public string CodigoCargo { get; set; }
        public Enums.TipoVinculoPE TipoVinculo { get; set; }  //  tipo de vinculo 
        public int cdTipoVinculo { get; set; }
        public DateTime DataAdmissao { get; set; }
        public string NomeDependente { get; set; }
        public DateTime DataNascimento { get; set; }
        public string CPFDependente { get; set; }
        public Enums.TipoRelacaoParentescoPE RelacaoParentesco { get; set; }
        public DateTime DataInclusaoDependente { get; set; }
        public override string ToString()
        {
            return string.Format("cdEmpresa:{0}, cdPessoaDependente:{1}", cdEmpresa, cdPessoaDependente);
        }
    }

    /// <summary>
    /// Two dependents count as equal when cdEmpresa and cdPessoaDependente match, and all other
    /// fields are ignored. Distinct with this comparer therefore keeps the first record seen for
    /// each pair.
    /// </summary>
    class DependenteDominioComparer : System.Collections.Generic.IEqualityComparer<DependenteDominio>
    {
        public bool Equals(DependenteDominio x, DependenteDominio y)
        {

            if (System.Object.ReferenceEquals(x, y))
            {
                return true;
            }


            if (x == null || y == null)
            {
                return false;
            }


            // String == compares cdPessoaDependente by ordinal value, and two null values compare
            // equal to each other.
            return x.cdEmpresa == y.cdEmpresa && x.cdPessoaDependente == y.cdPessoaDependente;
        }

        public int GetHashCode(DependenteDominio DependenteDominio)
        {

            if (DependenteDominio == null) return 0;


            // A null cdPessoaDependente hashes to 0 instead of throwing. This matches Equals,
            // which accepts nulls and treats two nulls as equal.
            int hashDependenteDominioCodigo = DependenteDominio.cdPessoaDependente == null ? 0 : DependenteDominio.cdPessoaDependente.GetHashCode();


            int hashDependenteDominioNome = DependenteDominio.cdEmpresa.GetHashCode();


            // XOR of both field hashes. Equal dependents share both fields, so they always get the
            // same hash.
            return hashDependenteDominioCodigo ^ hashDependenteDominioNome;
        }
    }
}
