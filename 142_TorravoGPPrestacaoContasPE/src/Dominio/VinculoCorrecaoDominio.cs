/*
 * Builds correction records from bond rows. VinculoCorrecaoDominioAux holds one raw row with
 * cdEmpresa stored as a string. criaDadosAlteracao fills the Antigo and Novo groups,
 * criaDadosInclusao fills only Novo, and criaDadosExclusao fills only Exclusao. Each pads
 * matricula and cargo code but copies the CPF unchanged. VinculoCorrecaoDominioComparer matches
 * rows by cdEmpresa and cdPessoa, and VinculoCorrecaoDominioDiferente matches them only when a
 * tracked field also differs.
 */
using System;
using System.Collections.Generic;
using System.Collections;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    /// <summary>
    /// Output of the criaDados methods. Groups a method does not fill stay null, and none of those
    /// methods sets cdEmpresa or cdPessoa.
    /// </summary>
    public class VinculoCorrecaoDominio
    {
        public Int32 cdEmpresa { get; set; }
        public String cdPessoa { get; set; }

        public String CPFServidorAntigo { get; set; }
        public String MatriculaAntigo { get; set; }
        public String CodigoCargoAntigo { get; set; }
        public String TipoVinculoAntigo { get; set; }
        public DateTime? DataAdmissaoAntigo { get; set; }

        public String CPFServidorNovo { get; set; }
        public String MatriculaNovo { get; set; }
        public String CodigoCargoNovo { get; set; }
        public String TipoVinculoNovo { get; set; }
        public DateTime? DataAdmissaoNovo { get; set; }

        public String CPFServidorExclusao { get; set; }
        public String MatriculaExclusao { get; set; }
        public String CodigoCargoExclusao { get; set; }
        public String TipoVinculoExclusao { get; set; }
        public DateTime? DataAdmissaoExclusao { get; set; }
    }

    public class VinculoCorrecaoDominioAux : IComparable
    {
        /// <summary>
        /// cdEmpresa is a string here, so it is padded with PadLeft rather than converted, and both
        /// comparers compare it as text.
        /// </summary>
        public String cdEmpresa { get; set; }
        public String cdPessoa { get; set; }
        public String nrCPF { get; set; }
        public String cdMatricula { get; set; }
        public Int32 sqContrato { get; set; }
        public String cdCargo { get; set; }
        public String cdTipoVinculo { get; set; }
        public DateTime dtAdmissao { get; set; }

        public override String ToString()
        {
            return string.Format("cdEmpresa:{0}, cdPessoa: {1}, nrCPF: {2}, cdMatricula: {3}, sqContrato:{4}, cdCargo: {5}, cdTipoVinculo: {6}, dtAdmissao: {7}", cdEmpresa, cdPessoa, nrCPF, cdMatricula, sqContrato, cdCargo, cdTipoVinculo, dtAdmissao);
        }

        /// <summary>
        /// this fills the Novo group and antigo fills the Antigo group. Example: cdMatricula 4567
        /// with sqContrato 3 gives 000004567 + 03 = 00000456703, and cdEmpresa 5 with cdCargo 12
        /// gives 05 + 0012 = 050012. The "00" format pads to two digits but never truncates, so
        /// sqContrato 123 yields 123. The CPF is copied as is, and a null cdMatricula, cdEmpresa or
        /// cdCargo throws NullReferenceException.
        /// </summary>
        public VinculoCorrecaoDominio criaDadosAlteracao(VinculoCorrecaoDominioAux antigo)
        {

            return new VinculoCorrecaoDominio
            {
                CPFServidorAntigo = antigo.nrCPF,
                MatriculaAntigo = antigo.cdMatricula.PadLeft(9, '0') + antigo.sqContrato.ToString("00"),
                CodigoCargoAntigo = antigo.cdEmpresa.PadLeft(2, '0') + antigo.cdCargo.PadLeft(4, '0'),
                TipoVinculoAntigo = antigo.cdTipoVinculo,
                DataAdmissaoAntigo = antigo.dtAdmissao,
                CPFServidorNovo = nrCPF,
                MatriculaNovo = cdMatricula.PadLeft(9, '0') + sqContrato.ToString("00"),
                CodigoCargoNovo = cdEmpresa.PadLeft(2, '0') + cdCargo.PadLeft(4, '0'),
                TipoVinculoNovo = cdTipoVinculo,
                DataAdmissaoNovo = dtAdmissao

            };
        }

        /// <summary>
        /// Fills only the Novo group with the same formats, leaving Antigo and Exclusao null.
        /// </summary>
        public VinculoCorrecaoDominio criaDadosInclusao()
        {

            return new VinculoCorrecaoDominio
            {

                CPFServidorNovo = nrCPF,
                MatriculaNovo = cdMatricula.PadLeft(9, '0') + sqContrato.ToString("00"),
                CodigoCargoNovo = cdEmpresa.PadLeft(2, '0') + cdCargo.PadLeft(4, '0'),
                TipoVinculoNovo = cdTipoVinculo,
                DataAdmissaoNovo = dtAdmissao

            };
        }

        /// <summary>
        /// Fills only the Exclusao group with the same formats, leaving Antigo and Novo null.
        /// </summary>
        public VinculoCorrecaoDominio criaDadosExclusao()
        {

            return new VinculoCorrecaoDominio
            {

                CPFServidorExclusao = nrCPF,
                MatriculaExclusao = cdMatricula.PadLeft(9, '0') + sqContrato.ToString("00"),
                CodigoCargoExclusao = cdEmpresa.PadLeft(2, '0') + cdCargo.PadLeft(4, '0'),
                TipoVinculoExclusao = cdTipoVinculo,
                DataAdmissaoExclusao = dtAdmissao

            };
        }


        /// <summary>
        /// Orders by cdPessoa with culture-sensitive String.Compare, where null sorts first. obj
        /// may be another Aux or a VinculoCorrecaoDominio. Any other type throws
        /// InvalidCastException, and a null obj throws NullReferenceException after the cast.
        /// </summary>
        public Int32 CompareTo(Object obj)
        {
            var outro = obj as VinculoCorrecaoDominioAux;
            return String.Compare(this.cdPessoa, outro != null ? outro.cdPessoa : ((VinculoCorrecaoDominio)obj).cdPessoa);
        }
    }


    /// <summary>
    /// Pairs rows by cdEmpresa and cdPessoa alone. String == compares ordinally, so company 5 and
    /// company 05 count as different.
    /// </summary>
    public class VinculoCorrecaoDominioComparer : IEqualityComparer<VinculoCorrecaoDominioAux>
    {
        public bool Equals(VinculoCorrecaoDominioAux x1, VinculoCorrecaoDominioAux x2)
        {
            //Check whether the objects are the same object.
            if (Object.ReferenceEquals(x1, x2))
            {
                return true;
            }

            //Check whether any of the objects is null.
            if (x1 == null || x2 == null)
            {
                return false;
            }

            return x1.cdEmpresa == x2.cdEmpresa && x1.cdPessoa == x2.cdPessoa;
        }

        public int GetHashCode(VinculoCorrecaoDominioAux obj)
        {
            //Check whether the object is null
            if (obj == null)
            {
                return 0;
            }

            // The hash uses only cdPessoa, which matching rows share. A null cdPessoa throws here.
            return obj.cdPessoa.GetHashCode()
                          ;
        }
    }


    /// <summary>
    /// Matches rows of the same cdEmpresa and cdPessoa only when nrCPF, cdMatricula, sqContrato,
    /// cdCargo, cdTipoVinculo or dtAdmissao differs.
    /// </summary>
    public class VinculoCorrecaoDominioDiferente : IEqualityComparer<VinculoCorrecaoDominioAux>
    {
        public bool Equals(VinculoCorrecaoDominioAux x1, VinculoCorrecaoDominioAux x2)
        {
            //Check whether the objects are the same object.
            if (Object.ReferenceEquals(x1, x2))
            {
                return true;
            }

            //Check whether any of the objects is null.
            if (x1 == null || x2 == null)
            {
                return false;
            }

            // Example: the same person with dtAdmissao moved by one day gives true. Two distinct
            // objects with all fields equal give false, while one object compared with itself
            // gives true above.
            return x1.cdEmpresa == x2.cdEmpresa && x1.cdPessoa == x2.cdPessoa && (x1.nrCPF != x2.nrCPF || x1.cdMatricula != x2.cdMatricula || x1.sqContrato != x2.sqContrato || x1.cdCargo != x2.cdCargo || x1.cdTipoVinculo != x2.cdTipoVinculo || x1.dtAdmissao != x2.dtAdmissao);
        }

        public int GetHashCode(VinculoCorrecaoDominioAux obj)
        {
            //Check whether the object is null
            if (obj == null)
            {
                return 0;
            }

            // Uses the same cdPessoa-only hash, consistent with Equals because matching rows share
            // cdPessoa. A null cdPessoa throws.
            return obj.cdPessoa.GetHashCode()
                          ;
        }
    }


}
