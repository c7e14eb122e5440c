/*
 * Represents one revision of a tax credit entry: which entry, its sequence number, date, amount,
 * an S/N reduction flag and the reason. The public constructor validates each argument in order
 * through the private Validar methods. It throws NegocioException at the first bad value and sets
 * SituacaoEnvio to NaoEnviado. AlterarSituacaoEnvio afterwards replaces the send state without
 * checks.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class RevisaoLancamentoCreditoTributario: EntidadeBase
    {
        public virtual LancamentoCreditoTributario LancamentoCreditoTributario { get; set; }
        public virtual long CodigoSequencialRevisao { get; set; }
        public virtual DateTime DataRevisao { get; set; }
        public virtual decimal ValorOperacaoRevisao { get; set; }
        public virtual char IndicativoReducaoLancamentoCreditoTributario { get; set; }
        public virtual string MotivoRevisao { get; set; }
        public virtual SituacaoEnvio SituacaoEnvio { get; set; }

        /// <summary>
        /// This protected constructor skips all validation and can be reached only from derived
        /// types or through reflection.
        /// </summary>
        protected RevisaoLancamentoCreditoTributario()
        {

        }
        
        public RevisaoLancamentoCreditoTributario(LancamentoCreditoTributario lancamento
                                                    , long codigoSequencialRevisao
                                                    , DateTime dataRevisao
                                                    , decimal valorOperacaoRevisao
                                                    , char indicativoReducaoLancamentoCreditoTributario
                                                    , string motivoRevisao)
        {
            // The entry is checked first, so a revision whose arguments are all invalid reports
            // only the missing entry.
            this.LancamentoCreditoTributario = ValidarLancamento(lancamento);
            CodigoSequencialRevisao = ValidarCodigoSequencialRevisao(codigoSequencialRevisao);
            DataRevisao = ValidarDataRevisao(dataRevisao);
            ValorOperacaoRevisao = ValidarValorOperacaoRevisao(valorOperacaoRevisao);
            IndicativoReducaoLancamentoCreditoTributario = ValidarIndicativoReducaoLancamentoCreditoTributario(indicativoReducaoLancamentoCreditoTributario);
            MotivoRevisao = ValidarMotivoRevisao(motivoRevisao);
            this.SituacaoEnvio = SituacaoEnvio.NaoEnviado;
        }

        /// <summary>
        /// Any SituacaoEnvio value is accepted, with no transition rule.
        /// </summary>
        public virtual void AlterarSituacaoEnvio(SituacaoEnvio situacao)
        {
            this.SituacaoEnvio = situacao;
        }

        #region Validar

        private LancamentoCreditoTributario ValidarLancamento(LancamentoCreditoTributario lancamento)
        {
            // An entry with ID 0 is treated like null, so an unsaved entry is refused.
            if (lancamento == null || lancamento.ID == 0)
                throw new NegocioException("Lançamento do Crédito Tributário não encontrado.");          

            return lancamento;
        }

        private long ValidarCodigoSequencialRevisao(long codigoSequencialRevisao)
        {
            // Zero and negative numbers are rejected, so 1 is the smallest accepted sequence.
            if (codigoSequencialRevisao <= 0)
                throw new NegocioException("Código Sequencial da Revisão deve ser informado.");

            return codigoSequencialRevisao;
        }

        private DateTime ValidarDataRevisao(DateTime dataRevisao)
        {
            // DateTime.MinValue is DateTime's default, so an unset date fails here; any other
            // date, past or future, passes.
            if (dataRevisao == DateTime.MinValue)
                throw new NegocioException("Data de revisão cadastral deve ser informado.");

            return dataRevisao;
        }

        private decimal ValidarValorOperacaoRevisao(decimal valorOperacaoRevisao)
        {
            // Zero and negative amounts are refused, so a revision always carries a positive
            // value: 0.01 passes and 0 fails.
            if (valorOperacaoRevisao <= 0)
                throw new NegocioException("Valor da Operação de Revisão deve ser informado.");

            return valorOperacaoRevisao;
        }

        private char ValidarIndicativoReducaoLancamentoCreditoTributario(char indicativoReducaoLancamentoCreditoTributario)
        {
            if (string.IsNullOrEmpty(indicativoReducaoLancamentoCreditoTributario.ToString()))
                throw new NegocioException("Indicativo de Redução do Lançamento do Crédito Tributário deve ser informado.");

            // Only uppercase 'S' or 'N' pass; 's', 'n' and the default '\0' char all raise the
            // invalid message.
            if (indicativoReducaoLancamentoCreditoTributario != 'S' && indicativoReducaoLancamentoCreditoTributario != 'N')
                throw new NegocioException("Indicativo de Redução do Lançamento do Crédito Tributário inválido.");
                        
            return indicativoReducaoLancamentoCreditoTributario;
        }

        private string ValidarMotivoRevisao(string motivoRevisao)
        {
            // Null and empty text are refused, but whitespace-only text such as " " passes because
            // nothing is trimmed.
            if (string.IsNullOrEmpty(motivoRevisao))
                throw new NegocioException("Motivo da Revisão deve ser informado.");

            return motivoRevisao;
        }

        #endregion
    }
}
