/*
 * Records one return message for a credit-entry revision. It holds the year and bimester, the
 * entry's year and code, the revision sequence number, contributor and inscription identifiers,
 * cadastro type, TCE return code, inclusion date and text. The constructor assigns values as given
 * and checks nothing, so nulls, empty strings and zeros are kept.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class MensagemRetornoRevisaoLancamentoCreditoTributario : EntidadeBase
    {
        public virtual short Ano { get; set; }

        public virtual short Bimestre { get; set; }

        /// <summary>
        /// This is the credit entry's own year, separate from Ano, which is paired with Bimestre.
        /// </summary>
        public virtual short AnoLancamento { get; set; }

        public virtual string CodigoLancamento { get; set; }

        public virtual long CodigoSequencialRevisao { get; set; }

        public virtual string NrMatriculaContribuinte { get; set; }

        public virtual short CodTipoCadastro { get; set; }

        public virtual string NrInscricaoImobiliaria { get; set; }

        public virtual long CodigoRetornoTCE { get; set; }

        public virtual DateTime DtInclusao { get; set; }

        public virtual string Descricao { get; set; }

        /// <summary>
        /// Protected so that an empty instance can only be made by derived types or by reflection.
        /// </summary>
        protected MensagemRetornoRevisaoLancamentoCreditoTributario()
        {

        }

        /// <summary>
        /// The argument order differs from the property order: dtInclusao and descricao come before
        /// codigoRetornoTCE, so positional callers must follow this signature, not the property
        /// list.
        /// </summary>
        public MensagemRetornoRevisaoLancamentoCreditoTributario(short ano
                                                                , short bimestre
                                                                , short anoLancamento
                                                                , string codigoLancamento
                                                                , long codigoSequencialRevisao
                                                                , string nrMatriculaContribuinte
                                                                , short codTipoCadastro
                                                                , string nrInscricaoImobiliaria
                                                                , DateTime dtInclusao
                                                                , string descricao
                                                                , long codigoRetornoTCE)
        {
            Ano = ano;
            Bimestre = bimestre;
            AnoLancamento = anoLancamento;
            CodigoLancamento = codigoLancamento;
            CodigoSequencialRevisao = codigoSequencialRevisao;
            CodTipoCadastro = codTipoCadastro;
            NrInscricaoImobiliaria = nrInscricaoImobiliaria;
            NrMatriculaContribuinte = nrMatriculaContribuinte;
            DtInclusao = dtInclusao;
            Descricao = descricao;
            CodigoRetornoTCE = codigoRetornoTCE;
        }
    }
}
