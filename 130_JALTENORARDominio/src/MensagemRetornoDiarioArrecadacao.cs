/*
 * Plain record of a returned message about a collection-journal entry. Both public constructors
 * take the launch code and the journal sequential code as long and store them as strings, while
 * every other argument is copied unchanged and nothing is validated. The two constructors differ
 * only in the return code: the eleven-argument one leaves CodigoRetornoTCE at 0, and the
 * twelve-argument one stores the value given. The protected constructor leaves every property at
 * its default.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class MensagemRetornoDiarioArrecadacao : EntidadeBase
    {
        public virtual short Ano { get; set; }
        public virtual short Bimestre { get; set; }
        public virtual short AnoLancamento { get; set; }
        public virtual string CodigoLancamento { get; set; }
        public virtual string CodigoSequencialDiarioArrecadacao { get; set; }
        public virtual short AnoCodigoSequencialDiarioArrecadacao { get; set; }
        public virtual string NrMatriculaContribuinte { get; set; }
        public virtual short CodTipoCadastro { get; set; }
        public virtual string NrInscricaoImobiliaria { get; set; }
        public virtual long CodigoRetornoTCE { get; set; }
        public virtual DateTime DtInclusao { get; set; }
        public virtual string Descricao { get; set; }

        protected MensagemRetornoDiarioArrecadacao() { }

        /// <summary>
        /// anoLancamentoDiario and codigoLancamentoDiario feed AnoCodigoSequencialDiarioArrecadacao
        /// and CodigoSequencialDiarioArrecadacao, so the parameter names don't match the properties
        /// they fill.
        /// </summary>
        public MensagemRetornoDiarioArrecadacao(short ano,
                                                short bimestre,
                                                short anoLancamento,
                                                long codigoLancamento,
                                                short anoLancamentoDiario,
                                                long codigoLancamentoDiario,
                                                string nrMatriculaContribuinte,
                                                short codTipoCadastro,
                                                string nrInscricaoImobiliaria,
                                                DateTime dtInclusao,
                                                string descricao
            )
        {
            Ano = ano;
            Bimestre = bimestre;
            AnoLancamento = anoLancamento;
            // long.ToString gives plain digits with no padding, so a code of 42 is stored as "42",
            // not as a fixed-width string.
            CodigoLancamento = codigoLancamento.ToString();
            AnoCodigoSequencialDiarioArrecadacao = anoLancamentoDiario;
            CodigoSequencialDiarioArrecadacao = codigoLancamentoDiario.ToString();
            CodTipoCadastro = codTipoCadastro;
            NrMatriculaContribuinte = nrMatriculaContribuinte;
            NrInscricaoImobiliaria = nrInscricaoImobiliaria;
            DtInclusao = dtInclusao;
            Descricao = descricao;
        }

        /// <summary>
        /// Identical to the constructor above except that it also stores codigoRetornoTCE, which is
        /// its last parameter.
        /// </summary>
        public MensagemRetornoDiarioArrecadacao(short ano,
                                                short bimestre,
                                                short anoLancamento,
                                                long codigoLancamento,
                                                short anoLancamentoDiario,
                                                long codigoLancamentoDiario,
                                                string nrMatriculaContribuinte,
                                                short codTipoCadastro,
                                                string nrInscricaoImobiliaria,
                                                DateTime dtInclusao,
                                                string descricao,
                                                long codigoRetornoTCE)
        {
            Ano = ano;
            Bimestre = bimestre;
            AnoLancamento = anoLancamento;
            // The same long-to-string conversion as above, so both constructors store a given code
            // in the same text form.
            CodigoLancamento = codigoLancamento.ToString();
            AnoCodigoSequencialDiarioArrecadacao = anoLancamentoDiario;
            CodigoSequencialDiarioArrecadacao = codigoLancamentoDiario.ToString();
            CodTipoCadastro = codTipoCadastro;
            NrInscricaoImobiliaria = nrInscricaoImobiliaria;
            NrMatriculaContribuinte = nrMatriculaContribuinte;
            DtInclusao = dtInclusao;
            Descricao = descricao;
            CodigoRetornoTCE = codigoRetornoTCE;
        }
    }
}
