/*
 * Equality comparer that pairs rows of the same dependant, meaning the same cdEmpresa and
 * cdPessoaDependente, only when at least one tracked field differs. This picks out records that
 * changed.
 */
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class DependenteCorrecaoDominioDiferente : IEqualityComparer<DependenteCorrecaoDominioAux>
    {
        public bool Equals(DependenteCorrecaoDominioAux x1, DependenteCorrecaoDominioAux x2)
        {
            if (x1 == x2)
                return true;

            if (x1 == null || x2 == null)
                return false;

            // The tracked fields are CdCargo, NrCpfServidor, cdMatricula, cdTipoVinculo,
            // DtAdmissao, nmDependente and DtNascimento. sqContrato and NrCpf are not compared, so
            // a change in them alone produces no match.
            return x1.cdEmpresa == x2.cdEmpresa &&
                x1.cdPessoaDependente == x2.cdPessoaDependente &&

                ((x1.CdCargo != x2.CdCargo) ||
                 (x1.NrCpfServidor != x2.NrCpfServidor) ||
                 (x1.cdMatricula != x2.cdMatricula) ||
                 (x1.cdTipoVinculo != x2.cdTipoVinculo) ||
                 (x1.DtAdmissao != x2.DtAdmissao) ||
                 (x1.nmDependente != x2.nmDependente) ||
                 (x1.DtNascimento != x2.DtNascimento));


        }

        public int GetHashCode(DependenteCorrecaoDominioAux obj)
        {
            if (obj == null)
                return 0;
            return obj.cdPessoaDependente.GetHashCode();
        }

    }
}
