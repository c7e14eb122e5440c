/*
 * Records the reversal of a collection entry. The constructor checks that it refers to a
 * DiarioArrecadacao with a nonzero ID, that the sequence code and amount are positive, that the
 * date is set and that a reason is given. It throws NegocioException at the first failed check, in
 * that order. A new reversal starts with SituacaoEnvio NaoEnviado, and AlterarSituacaoEnvio
 * replaces it later.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class EstornoDiarioArrecadacao : EntidadeBase
    {
        public virtual DiarioArrecadacao DiarioArrecadacao { get; set; }
        public virtual long CodigoSequencialEstorno { get; set; }
        public virtual DateTime DataEstorno { get; set; }
        public virtual decimal ValorEstorno { get; set; }
        public virtual string MotivoEstorno { get; set; }
        public virtual SituacaoEnvio SituacaoEnvio { get; set; }
        

        /// <summary>
        /// Skips all validation; only subclasses or reflection-based code can call it.
        /// </summary>
        protected EstornoDiarioArrecadacao() { }

        public EstornoDiarioArrecadacao(DiarioArrecadacao diarioArrecadacao,
                                                   long codigoSequencialEstorno,
                                                   DateTime dataEstorno,
                                                   decimal valorEstorno,
                                                   string motivoEstorno)
        {
            this.DiarioArrecadacao = ValidarDiarioArrecadacao(diarioArrecadacao);
            this.CodigoSequencialEstorno = ValidarCodigoSequencialEstorno(codigoSequencialEstorno);
            this.DataEstorno = ValidarDataEstorno(dataEstorno);
            this.ValorEstorno = ValidarValorEstorno(valorEstorno);
            this.MotivoEstorno = ValidarMotivoEstorno(motivoEstorno);
            this.SituacaoEnvio = SituacaoEnvio.NaoEnviado;
        }

        /// <summary>
        /// An instance that has not yet received an ID (ID 0) is rejected the same way as null.
        /// </summary>
        DiarioArrecadacao ValidarDiarioArrecadacao(DiarioArrecadacao diarioArrecadacao)
        {
            if (diarioArrecadacao == null || diarioArrecadacao.ID == 0)
            {
                throw new NegocioException("Diário de Arrecadação não encontrado.");
            }
            return diarioArrecadacao;
        }

        long ValidarCodigoSequencialEstorno(long codigoSequencialEstorno)
        {
            if (codigoSequencialEstorno <= 0)
            {
                throw new NegocioException("Código Sequencial de Estorno de Arrecadação deve ser informado.");
            }
            return codigoSequencialEstorno;
        }

        /// <summary>
        /// DateTime.MinValue, the default of DateTime, counts as no date given.
        /// </summary>
        DateTime ValidarDataEstorno(DateTime dataEstorno)
        {
            if (dataEstorno == DateTime.MinValue)
            {
                throw new NegocioException("Data de Estorno deve ser informado.");
            }
            return dataEstorno;
        }

        /// <summary>
        /// Checked only for being positive: 0.01m passes and 0 throws; no upper limit applies.
        /// </summary>
        decimal ValidarValorEstorno(decimal valorEstorno)
        {
            if (valorEstorno <= 0)
            {
                throw new NegocioException("Valor de Estorno deve ser informado.");
            }
            return valorEstorno;
        }

        /// <summary>
        /// Only null or empty throw; a reason made only of spaces passes.
        /// </summary>
        string ValidarMotivoEstorno(string motivoEstorno)
        {
            if (string.IsNullOrEmpty(motivoEstorno))
            {
                throw new NegocioException("Motivo de Estorno deve ser informado.");
            }
            return motivoEstorno;
        }

        /// <summary>
        /// Replaces the send status with any value, without a check on the current one.
        /// </summary>
        public virtual void AlterarSituacaoEnvio(SituacaoEnvio situacao)
        {
            this.SituacaoEnvio = situacao;
        }
    }
}
