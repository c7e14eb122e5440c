/*
 * Plain record of a returned message for a credit write-off. The public constructor copies its
 * eleven arguments into properties one to one, with no validation or conversion, so null strings
 * and zero codes are stored as given. The protected constructor leaves every property at its
 * default. The fields identify the item by launch year and code, sequential code, contributor
 * registration, cadastro type and property registration, plus the return code, date and
 * description.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class MensagemRetornoBaixaCreditoTributario : EntidadeBase
    {
        public virtual short Ano { get; set; }
        public virtual short Bimestre { get; set; }
        public virtual short AnoLancamento { get; set; }
        public virtual string CodigoLancamento { get; set; }
        public virtual long CodigoSequencialBaixa { get; set; }
        public virtual string NrMatriculaContribuinte { get; set; }
        public virtual short CodTipoCadastro { get; set; }
        public virtual string NrInscricaoImobiliaria { get; set; }
        public virtual long CodigoRetornoTCE { get; set; }
        public virtual DateTime DtInclusao { get; set; }
        public virtual string Descricao { get; set; }

        protected MensagemRetornoBaixaCreditoTributario() { }

        /// <summary>
        /// codigoRetornoTCE is the last parameter, after dtInclusao and descricao, even though the
        /// property is declared before them. Positional callers must follow this parameter order,
        /// not the property order.
        /// </summary>
        public MensagemRetornoBaixaCreditoTributario(short ano,
                                                     short bimestre,
                                                     short anoLancamento,
                                                     string codigoLancamento,
                                                     long codigoSequencialBaixa,
                                                     string nrMatriculaContribuinte,
                                                     short codTipoCadastro,
                                                     string nrInscricaoImobiliaria,
                                                     DateTime dtInclusao,
                                                     string descricao,
                                                     long codigoRetornoTCE
            )
        {
            Ano = ano;
            Bimestre = bimestre;
            AnoLancamento = anoLancamento;
            // Here the launch code already arrives as a string and is stored unchanged, unlike the
            // message types that convert a long.
            CodigoLancamento = codigoLancamento;
            CodigoSequencialBaixa = codigoSequencialBaixa;
            CodTipoCadastro = codTipoCadastro;
            NrInscricaoImobiliaria = nrInscricaoImobiliaria;
            NrMatriculaContribuinte = nrMatriculaContribuinte;
            DtInclusao = dtInclusao;
            Descricao = descricao;
            CodigoRetornoTCE = codigoRetornoTCE;
        }
    }
}
