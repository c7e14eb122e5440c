/*
 * Plain record of a returned message about a reversal of a collection-journal entry. It holds the
 * journal year and sequential code, the reversal's sequential code and amount, the return code,
 * inclusion date and description. The public constructor copies its nine arguments unchanged, with
 * no validation, and the protected one leaves every property at its default.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class MensagemRetornoEstornoDiarioArrecadacao : EntidadeBase
    {
        public virtual short Ano { get; set; }
        public virtual short Bimestre { get; set; }
        public virtual short AnoCodigoSequencialDiarioArrecadacao { get; set; }
        public virtual string CodigoSequencialDiarioArrecadacao { get; set; }

        public virtual long CodigoSequencialEstorno { get; set; }
        public virtual decimal ValorEstorno { get; set; }
        public virtual long CodigoRetornoTCE { get; set; }
        public virtual DateTime DtInclusao { get; set; }
        public virtual string Descricao { get; set; }

        protected MensagemRetornoEstornoDiarioArrecadacao() { }

        /// <summary>
        /// The journal code arrives here as a string and is stored as given, with no conversion.
        /// The reversal amount is copied without any sign or zero check.
        /// </summary>
        public MensagemRetornoEstornoDiarioArrecadacao(short ano,
                                                       short bimestre,
                                                       short anoCodigoSequencialDiarioArrecadacao,
                                                       string codigoSequencialDiarioArrecadacao,
                                                       long codigoSequencialEstorno,
                                                       decimal valorEstorno,
                                                       DateTime dtInclusao,
                                                       string descricao,
                                                       long codigoRetornoTCE
            )
        {
            Ano = ano;
            Bimestre = bimestre;
            AnoCodigoSequencialDiarioArrecadacao = anoCodigoSequencialDiarioArrecadacao;
            CodigoSequencialDiarioArrecadacao = codigoSequencialDiarioArrecadacao;
            CodigoSequencialEstorno = codigoSequencialEstorno;
            ValorEstorno = valorEstorno;
            DtInclusao = dtInclusao;
            Descricao = descricao;
            CodigoRetornoTCE = codigoRetornoTCE;
        }
    }
}
