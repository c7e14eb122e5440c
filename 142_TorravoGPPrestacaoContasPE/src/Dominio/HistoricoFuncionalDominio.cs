/*
 * Holds one functional-history row for a contract: identity, cargo, bond, admission, act and
 * movement, salary band, regimes, lotacao, inactivation and origin fields. It comes with a
 * comparer that treats rows as equal when cdEmpresa and cdPessoa match.
 */
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class HistoricoFuncionalDominio
    {
        public int cdEmpresa { get; set; }
        public string cdPessoa { get; set; }
        public string CPFServidor { get; set; }
        public string Matricula { get; set; }
        public string cdMatricula { get; set; }
        public int sqContrato { get; set; }
        public string CodigoCargo { get; set; }// código da empresa + código do cargo -> nrOrgao + codigo cargo
        public Enums.TipoVinculoPE TipoVinculo { get; set; }  //  tipo de vinculo 
        public int cdTipoVinculo { get; set; }
        public DateTime DataAdmissao { get; set; }
        public Enums.TipoAtoPessoalPE TipoAtoPessoal { get; set; }
        /// <summary>
        /// TipoMovimentacao and TipoMovimento are separate enum properties, and the class does not
        /// keep them in step.
        /// </summary>
        public Enums.TipoMovimentacaoPE TipoMovimentacao { get; set; } //inclusão, alteração ou exclusão
        public Enums.TipoMovimento TipoMovimento { get; set; }
        public DateTime DataMovimentacao { get; set; }
        public string ClasseNivelFaixa { get; set; }
        public Enums.RegimePrevidenciarioPE RegimePrevidenciario { get; set; }
        public Enums.RegimeTrabalhoPE RegimeTrabalho { get; set; }
        public string Lotacao { get; set; }
        public Enums.MotivoInativacaoPE MotivoInativacao { get; set; }
        public DateTime DataObito { get; set; }
        /// <summary>
        /// Numeric salary-band keys stored beside the ClasseNivelFaixa string. Neither is derived
        /// from the other in this class.
        /// </summary>
        public int cdEstruturaSalarial { get; set; }
        public int cdGrupoFaixaSalarial { get; set; }
        public int nrSequenciaFaixa { get; set; }
        public int nrNivelCargo { get; set; }
        public int OrigemUG { get; set; }
        public int cdMatriculaEntidade { get; set; }
        public int sqContatoEntidade { get; set; }
        public string OrigemMatricula { get; set; }

        public override string ToString()
        {
            return string.Format("cdEmpresa:{0}, cdPessoa:{1}", cdEmpresa, cdPessoa);
        }
    }

    /// <summary>
    /// Equality and hashing use only cdEmpresa and cdPessoa. Several rows for one person, such as
    /// different contracts or movements, therefore collapse to one under Distinct with this
    /// comparer.
    /// </summary>
    class HistoricoFuncionalDominioComparer : IEqualityComparer<HistoricoFuncionalDominio>
    {
        public bool Equals(HistoricoFuncionalDominio x, HistoricoFuncionalDominio y)
        {

            if (System.Object.ReferenceEquals(x, y))
            {
                return true;
            }

            if (x == null || y == null)
            {
                return false;
            }

            // String == compares cdPessoa by ordinal value, and two null values compare equal.
            return x.cdEmpresa == y.cdEmpresa && x.cdPessoa == y.cdPessoa;
        }

        public int GetHashCode(HistoricoFuncionalDominio HistoricoFuncionalDominio)
        {
            if (HistoricoFuncionalDominio == null) return 0;

            // A null cdPessoa hashes to 0, consistent with Equals treating two nulls as equal.
            int hashHistoricoFuncionalDominioCodigo = HistoricoFuncionalDominio.cdPessoa == null ? 0 : HistoricoFuncionalDominio.cdPessoa.GetHashCode();
            int hashHistoricoFuncionalDominioNome = HistoricoFuncionalDominio.cdEmpresa.GetHashCode();

            // XOR of both field hashes, so rows that compare equal always hash alike.
            return hashHistoricoFuncionalDominioCodigo ^ hashHistoricoFuncionalDominioNome;
        }
    }
}
