/*
 * Builds correction records from functional-history rows. HistoricoFuncionalCorrecaoDominioAux
 * holds one raw row, and its criaDados methods produce a HistoricoFuncionalCorrecaoDominio. An
 * alteration fills the Antigo and Novo groups, an inclusion fills only Novo, and an exclusion
 * fills only Exclusao. Each filled group has CPF, matricula and cargo code zero-padded to fixed
 * widths. Two equality comparers pair rows: one matches rows of the same cdEmpresa and cdPessoa,
 * and the other matches them only when some tracked field also differs, which separates changed
 * rows from identical ones.
 */
using System;
using System.Collections.Generic;
using System.Collections;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    /// <summary>
    /// Output of the criaDados methods. Any group a method does not fill stays null, and none of
    /// those methods sets cdEmpresa or cdPessoa, so they stay 0 and null.
    /// </summary>
    public class HistoricoFuncionalCorrecaoDominio
    {
        public Int32 cdEmpresa { get; set; }
        public String cdPessoa { get; set; }

        public String CPFServidorAntigo { get; set; }
        public String MatriculaAntigo { get; set; }
        public String CodigoCargoAntigo { get; set; }
        public String TipoVinculoAntigo { get; set; }
        public DateTime? DataAdmissaoAntigo { get; set; }
        public String TipoAtoPessoalAntigo { get; set; }
        public DateTime? DataMovimentacaoAntigo { get; set; }


        public String CPFServidorNovo { get; set; }
        public String MatriculaNovo { get; set; }
        public String CodigoCargoNovo { get; set; }
        public String TipoVinculoNovo { get; set; }
        public DateTime? DataAdmissaoNovo { get; set; }
        public String TipoAtoPessoalNovo { get; set; }
        public DateTime? DataMovimentacaoNovo { get; set; }

        public String CPFServidorExclusao { get; set; }
        public String MatriculaExclusao { get; set; }
        public String CodigoCargoExclusao { get; set; }
        public String TipoVinculoExclusao { get; set; }
        public DateTime? DataAdmissaoExclusao { get; set; }
        public String TipoAtoPessoalExclusao { get; set; }
        public DateTime? DataMovimentacaoExclusao { get; set; }

    }

    /// <summary>
    /// Raw row in source form. Padding to fixed widths happens only when a criaDados method copies
    /// it into a HistoricoFuncionalCorrecaoDominio.
    /// </summary>
    public class HistoricoFuncionalCorrecaoDominioAux : IComparable
    {
        public Int32 cdEmpresa { get; set; }
        public String cdPessoa { get; set; }
        public String NrCpf { get; set; }
        public String cdMatricula { get; set; }
        public Int32 sqContrato { get; set; }
        public String cdCargo { get; set; }

        public String cdTipoVinculo { get; set; }
        public DateTime DtAdmissao { get; set; }
        public String tpAtoPessoal { get; set; }
        public DateTime dtMovimentacao { get; set; }

        public override String ToString()
        {
            return String.Format("cdEmpresa: {0}, cdPessoa: {1}, NrCpf: {2}, cdMatricula:{3}, sqContrato:{4}, cdCargo:{5}, cdTipoVinculo:{6}, DtAdmissao:{7}, tpAtoPessoal:{8}, dtMovimentacao:{9}", cdEmpresa, cdPessoa, NrCpf, cdMatricula, sqContrato, cdCargo, cdTipoVinculo, DtAdmissao, tpAtoPessoal, dtMovimentacao);
        }

        /// <summary>
        /// this supplies the Novo group and antigo supplies the Antigo group. Example: NrCpf 123
        /// becomes 00000000123, and cdMatricula 4567 with sqContrato 3 becomes 000004567 + 03 =
        /// 00000456703. cdEmpresa 5 with cdCargo 12 becomes 05 + 0012 = 050012. PadLeft never
        /// truncates, so longer values pass through whole. A null NrCpf, cdMatricula or cdCargo on
        /// either row throws NullReferenceException.
        /// </summary>
        public HistoricoFuncionalCorrecaoDominio criaDadosAlteracao(HistoricoFuncionalCorrecaoDominioAux antigo)
        {

            return new HistoricoFuncionalCorrecaoDominio
            {
                CPFServidorAntigo = antigo.NrCpf.PadLeft(11, '0'),
                MatriculaAntigo = antigo.cdMatricula.PadLeft(9,'0') + antigo.sqContrato.ToString().PadLeft(2, '0'),
                CodigoCargoAntigo = antigo.cdEmpresa.ToString().PadLeft(2, '0') + antigo.cdCargo.PadLeft(4, '0'),
                TipoVinculoAntigo = antigo.cdTipoVinculo,
                DataAdmissaoAntigo = antigo.DtAdmissao,
                TipoAtoPessoalAntigo = antigo.tpAtoPessoal,
                DataMovimentacaoAntigo = antigo.dtMovimentacao,

                CPFServidorNovo = this.NrCpf.PadLeft(11, '0'),
                MatriculaNovo = this.cdMatricula.PadLeft(9, '0') + this.sqContrato.ToString().PadLeft(2, '0'),
                CodigoCargoNovo = this.cdEmpresa.ToString().PadLeft(2, '0') + this.cdCargo.PadLeft(4,'0'),
                TipoVinculoNovo = this.cdTipoVinculo,
                DataAdmissaoNovo = this.DtAdmissao,
                TipoAtoPessoalNovo = this.tpAtoPessoal,
                DataMovimentacaoNovo = this.dtMovimentacao,

            };
        }

        /// <summary>
        /// Uses the same formatting as criaDadosAlteracao but fills only the Novo group, leaving
        /// Antigo and Exclusao null.
        /// </summary>
        public HistoricoFuncionalCorrecaoDominio criaDadosInclusao()
        {

            return new HistoricoFuncionalCorrecaoDominio
            {
              
                CPFServidorNovo = this.NrCpf.PadLeft(11, '0'),
                MatriculaNovo = this.cdMatricula.PadLeft(9, '0') + this.sqContrato.ToString().PadLeft(2, '0'),
                CodigoCargoNovo = this.cdEmpresa.ToString().PadLeft(2, '0') + this.cdCargo.PadLeft(4, '0'),
                TipoVinculoNovo = this.cdTipoVinculo,
                DataAdmissaoNovo = this.DtAdmissao,
                TipoAtoPessoalNovo = this.tpAtoPessoal,
                DataMovimentacaoNovo = this.dtMovimentacao,

            };
        }

        /// <summary>
        /// Fills only the Exclusao group with the same padded formats, so Antigo and Novo stay
        /// null.
        /// </summary>
        public HistoricoFuncionalCorrecaoDominio criaDadosExclusao()
        {

            return new HistoricoFuncionalCorrecaoDominio
            {

                CPFServidorExclusao = this.NrCpf.PadLeft(11, '0'),
                MatriculaExclusao = this.cdMatricula.PadLeft(9, '0') + this.sqContrato.ToString().PadLeft(2, '0'),
                CodigoCargoExclusao = this.cdEmpresa.ToString().PadLeft(2, '0') + this.cdCargo.PadLeft(4, '0'),
                TipoVinculoExclusao = this.cdTipoVinculo,
                DataAdmissaoExclusao = this.DtAdmissao,
                TipoAtoPessoalExclusao = this.tpAtoPessoal,
                DataMovimentacaoExclusao = this.dtMovimentacao

            };
        }

        /// <summary>
        /// Orders by cdPessoa through String.Compare, which is culture-sensitive and sorts null
        /// before any string. obj may be another Aux or a HistoricoFuncionalCorrecaoDominio. Any
        /// other type fails the cast with InvalidCastException, and a null obj passes the cast and
        /// then throws NullReferenceException when cdPessoa is read.
        /// </summary>
        public int CompareTo(object obj)
        {
            var outro = obj as HistoricoFuncionalCorrecaoDominioAux;
            return String.Compare(this.cdPessoa, outro != null ? outro.cdPessoa : ((HistoricoFuncionalCorrecaoDominio)obj).cdPessoa);
        }
    }


    /// <summary>
    /// Matches rows of the same person in the same company and ignores every other field.
    /// </summary>
    public class HistoricoFuncionalCorrecaoDominioComparer : IEqualityComparer<HistoricoFuncionalCorrecaoDominioAux>
    {
        public bool Equals(HistoricoFuncionalCorrecaoDominioAux x1, HistoricoFuncionalCorrecaoDominioAux x2)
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

        public int GetHashCode(HistoricoFuncionalCorrecaoDominioAux obj)
        {
            if (obj == null)
            {
                return 0;
            }

            // Hashes cdPessoa alone. This stays consistent with Equals because equal rows share
            // cdPessoa. A null cdPessoa throws here, so every row must carry one.
            return obj.cdPessoa.GetHashCode()
                          ;
        }
    }


    /// <summary>
    /// Matches rows only when they share cdEmpresa and cdPessoa and differ in at least one tracked
    /// field, so two identical rows do not match.
    /// </summary>
    public class HistoricoFuncionalCorrecaoDominioDiferente : IEqualityComparer<HistoricoFuncionalCorrecaoDominioAux>
    {
        public bool Equals(HistoricoFuncionalCorrecaoDominioAux x1, HistoricoFuncionalCorrecaoDominioAux x2)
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


            // Example: two rows for person 10 in company 1 that differ only in dtMovimentacao
            // return true. If all eight tracked fields are equal the result is false, even though
            // passing the same reference twice returned true above.
            return x1.cdEmpresa == x2.cdEmpresa && x1.cdPessoa == x2.cdPessoa && (x1.NrCpf != x2.NrCpf || x1.cdMatricula != x2.cdMatricula || x1.sqContrato != x2.sqContrato || x1.cdCargo != x2.cdCargo || x1.cdTipoVinculo != x2.cdTipoVinculo  || x1.DtAdmissao != x2.DtAdmissao ||x1.tpAtoPessoal != x2.tpAtoPessoal || x1.dtMovimentacao != x2.dtMovimentacao);
        }

        public int GetHashCode(HistoricoFuncionalCorrecaoDominioAux obj)
        {
            if (obj == null)
            {
                return 0;
            }

            // Uses the same cdPessoa-only hash as the other comparer. Rows this Equals matches
            // always share cdPessoa, so their hashes agree.
            return obj.cdPessoa.GetHashCode()
                          ;
        }
    }

  
}
