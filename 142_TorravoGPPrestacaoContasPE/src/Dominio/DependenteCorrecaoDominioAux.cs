/*
 * Flat dependant row that turns itself into a DependenteCorrecaoDominio for a change, an insertion
 * or an exclusion, and orders by cdPessoaDependente. All three factories format registration and
 * cargo identically, so old and new values of a change can be compared as plain strings.
 */
using System;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class DependenteCorrecaoDominioAux : IComparable
    {
        public int cdEmpresa { get; set; }
        public string cdPessoaDependente { get; set; }
        public string NrCpfServidor { get; set; }
        public string NrCpf { get; set; }
        public string cdMatricula { get; set; }
        /// <summary>
        /// Contract sequence, appended as two digits after the padded cdMatricula in every
        /// Matricula field.
        /// </summary>
        public int sqContrato { get; set; }
        public string CdCargo { get; set; }
        public string cdTipoVinculo { get; set; }
        public DateTime DtAdmissao { get; set; }
        public string nmDependente { get; set; }
        public DateTime DtNascimento { get; set; }
        public override string ToString()
        {
            return string.Format("cdEmpresa: {0}, cdPessoaDependente: {1}, NrCpfServidor: {2}, cdMatricula: {3}, sqContrato:{4}, CdCargo: {5}, cdTipoVinculo: {6}, DtAdmissao: {7}, nmDependente: {8}, DtNascimento: {9}", cdEmpresa, cdPessoaDependente, NrCpfServidor, cdMatricula, sqContrato, CdCargo, cdTipoVinculo, DtAdmissao, nmDependente, DtNascimento);
        }

        /// <summary>
        /// Call this on the new row with the old row as argument: the Antigo fields come from the
        /// argument and the Novo fields from this instance. Example: cdMatricula "1234" and
        /// sqContrato 5 give "000001234" + "05" = "00000123405", and cdEmpresa 3 with CdCargo "17"
        /// gives "030017". PadLeft never truncates, and a null cdMatricula or CdCargo throws
        /// NullReferenceException.
        /// </summary>
        public DependenteCorrecaoDominio criaDadosAlteracao(DependenteCorrecaoDominioAux antigo)
        {
            return new DependenteCorrecaoDominio
            {
                CPFServidorAntigo = antigo.NrCpfServidor,
                MatriculaAntigo = antigo.cdMatricula.PadLeft(9, '0') + antigo.sqContrato.ToString().PadLeft(2, '0'),
                CodigoCargoAntigo = antigo.cdEmpresa.ToString().PadLeft(2, '0') + antigo.CdCargo.PadLeft(4, '0'),
                TipoVinculoAntigo = antigo.cdTipoVinculo,
                DataAdmissaoAntigo = antigo.DtAdmissao,
                NomeAntigo = antigo.nmDependente,
                DataNascimentoAntigo = antigo.DtNascimento,

                CPFServidorNovo = NrCpfServidor,
                MatriculaNovo = cdMatricula.PadLeft(9, '0') + sqContrato.ToString().PadLeft(2, '0'),
                CodigoCargoNovo = cdEmpresa.ToString().PadLeft(2, '0') + CdCargo.PadLeft(4, '0'),
                TipoVinculoNovo = cdTipoVinculo,
                DataAdmissaoNovo = DtAdmissao,
                NomeNovo = nmDependente,
                DataNascimentoNovo = DtNascimento
            };
        }

        /// <summary>
        /// Fills only the Novo group and leaves Antigo and Exclusao null.
        /// </summary>
        public DependenteCorrecaoDominio criaDadosInclusao()
        {
            return new DependenteCorrecaoDominio
            {
                CPFServidorNovo = NrCpfServidor,
                MatriculaNovo = cdMatricula.PadLeft(9, '0') + sqContrato.ToString().PadLeft(2, '0'),
                CodigoCargoNovo = cdEmpresa.ToString().PadLeft(2, '0') + CdCargo.PadLeft(4, '0'),
                TipoVinculoNovo = cdTipoVinculo,
                DataAdmissaoNovo = DtAdmissao,
                NomeNovo = nmDependente,
                DataNascimentoNovo = DtNascimento
            };
        }

        /// <summary>
        /// Fills only the Exclusao group, with the same formatting as the other two factories.
        /// </summary>
        public DependenteCorrecaoDominio criaDadosExclusao()
        {
            return new DependenteCorrecaoDominio
            {
                CPFServidorExclusao = NrCpfServidor,
                MatriculaExclusao = cdMatricula.PadLeft(9, '0') + sqContrato.ToString().PadLeft(2, '0'),
                CodigoCargoExclusao = cdEmpresa.ToString().PadLeft(2, '0') + CdCargo.PadLeft(4, '0'),
                TipoVinculoExclusao = cdTipoVinculo,
                DataAdmissaoExclusao = DtAdmissao,
                NomeExclusao = nmDependente,
                DataNascimentoExclusao = DtNascimento
            };
        }

        /// <summary>
        /// Orders by cdPessoaDependente with String.Compare, nulls first. An argument of any other
        /// type throws InvalidCastException.
        /// </summary>
        public int CompareTo(object obj)
        {
            return String.Compare(cdPessoaDependente, ((DependenteCorrecaoDominioAux)obj).cdPessoaDependente);
        }

    }
}
