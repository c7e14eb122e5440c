/*
 * Records one collection (arrecadação) entry tied to a tax credit entry. It also carries an
 * estorno reference (movement date, history type, sequence, nosso número) and a second,
 * CU-suffixed reference. The constructor validates the first eleven arguments in property order
 * through private Validar methods, throwing NegocioException at the first failure. It copies the
 * four CU values unchanged. SituacaoEnvio starts as NaoEnviado and is replaced through
 * AlterarSituacaoEnvio. EstornoDiarioArrecadacao points back at an instance of this class and
 * requires its ID to be nonzero.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class DiarioArrecadacao : EntidadeBase
    {
        public virtual short AnoCodigoSequencial { get; set; }
        public virtual long CodigoSequencial { get; set; }
        public virtual DateTime DataOperacao { get;  set; }
        public virtual short TipoArrecadacao { get; set; }
        public virtual int CodigoEspecificacaoReceita { get; set; }
        public virtual LancamentoCreditoTributario LancamentoCreditoTributario { get; set; }
        public virtual decimal ValorCreditoTributario { get; set; }
        public virtual DateTime EstornoDataMovimento { get; set; }
        public virtual short EstornoTipoHistorico { get; set; }
        public virtual short EstornoNrSequencia { get; set; }
        public virtual long EstornoNossoNumero { get; set; }
        /// <summary>
        /// Three of the four CU fields are nullable; EstornoNossoNumeroCU is a plain long and
        /// cannot hold null.
        /// </summary>
        public virtual DateTime? EstornoDataMovimentoCU { get; set; }
        public virtual short? EstornoTipoHistoricoCU { get; set; }
        public virtual short? EstornoNrSequenciaCU { get; set; }
        public virtual long EstornoNossoNumeroCU { get; set; }
        /// <summary>
        /// Send status; NaoEnviado after construction.
        /// </summary>
        public virtual SituacaoEnvio SituacaoEnvio { get; set; }     
        
        /// <summary>
        /// Creates an instance with no validation, reachable only from subclasses or
        /// reflection-based code.
        /// </summary>
        protected DiarioArrecadacao() { }

        /// <summary>
        /// Takes fifteen arguments: the first eleven pass through validators in order, and the last
        /// four are stored as given.
        /// </summary>
        public DiarioArrecadacao(short anoCodigoSequencial,
                                            long codigoSequencial,
                                            DateTime dataOperacao,
                                            short tipoArrecadacao,
                                            int codigoEspecificacaoReceita,
                                            LancamentoCreditoTributario lancamento,
                                           decimal valorCreditoTributario,
                                           DateTime estornoDataMovimento, 
                                           short estornoTipoHistorico, 
                                           short estornoNrSequencia, 
                                           long estornoNossoNumero,
                                           DateTime? estornoDataMovimentoCU, 
                                           short? estornoTipoHistoricoCU, 
                                           short? estornoNrSequenciaCU, 
                                           long estornoNossoNumeroCU)
        {
            this.AnoCodigoSequencial = ValidarAnoCodigoSequencial(anoCodigoSequencial);
            this.CodigoSequencial = ValidarCodigoSequencial(codigoSequencial);
            this.DataOperacao = ValidarDataOperacao(dataOperacao);
            this.TipoArrecadacao = ValidarTipoArrecadacao(tipoArrecadacao);
            this.CodigoEspecificacaoReceita = ValidarCodigoEspecificacaoReceita(codigoEspecificacaoReceita);
            this.LancamentoCreditoTributario = ValidarLancamentoCreditoTributario(lancamento);
            this.ValorCreditoTributario = ValidarValorCreditoTributario(valorCreditoTributario);
            this.EstornoDataMovimento = ValidarDataMovimento(estornoDataMovimento);
            this.EstornoTipoHistorico = ValidarTipoHistorico(estornoTipoHistorico);
            this.EstornoNrSequencia = ValidarNrSequencia(estornoNrSequencia);
            this.EstornoNossoNumero = ValidarVNossoNumero(estornoNossoNumero);
            // No checks on the CU values: nulls and zero are stored exactly as passed.
            this.EstornoDataMovimentoCU = estornoDataMovimentoCU;
            this.EstornoTipoHistoricoCU = estornoTipoHistoricoCU;
            this.EstornoNrSequenciaCU = estornoNrSequenciaCU;
            this.EstornoNossoNumeroCU = estornoNossoNumeroCU;
            this.SituacaoEnvio = SituacaoEnvio.NaoEnviado;   
        }

        /// <summary>
        /// Rejects zero and negatives with no other range check, so both 1 and 9999 pass.
        /// </summary>
        short ValidarAnoCodigoSequencial(short anoCodigoSequencial)
        {
            if (anoCodigoSequencial <= 0)
            {
                throw new NegocioException("Ano do Código de Sequencial da Operação de Arrecadação deve ser informado.");
            }
            return anoCodigoSequencial;  
        }

        long ValidarCodigoSequencial(long codigoSequencial)
        {
            if (codigoSequencial <= 0)
            {
                throw new NegocioException("Codigo Sequencial deve ser informado.");
            }
            return codigoSequencial;    
        }

        DateTime ValidarDataOperacao(DateTime dataOperacao)
        {
            if (dataOperacao == DateTime.MinValue)
            {
                throw new NegocioException("Data da Operação deve ser informado.");
            }
            return dataOperacao;    
        }

        /// <summary>
        /// Zero and negative types throw; any positive short passes.
        /// </summary>
        short ValidarTipoArrecadacao(short tipoArrecadacao)
        {
            if (tipoArrecadacao <= 0)
            {
                throw new NegocioException("Tipo de Arrecadação deve ser informado.");
            }
            return tipoArrecadacao;    
        }

        /// <summary>
        /// Zero and negative codes throw.
        /// </summary>
        int ValidarCodigoEspecificacaoReceita(int codigoEspecificacaoReceita)
        {
            if (codigoEspecificacaoReceita <= 0)
            {
                throw new NegocioException("Código da Especificação da Receita deve ser informado.");
            }
            return codigoEspecificacaoReceita;    
        }

        /// <summary>
        /// Same rule as in BaixaCreditoTributario: the entry must be non-null and have a nonzero
        /// ID.
        /// </summary>
        LancamentoCreditoTributario ValidarLancamentoCreditoTributario(LancamentoCreditoTributario lancamento)
        {
            if (lancamento == null || lancamento.ID == 0)
            {
                throw new NegocioException("Lançamento do Crédito Tributário não encontrado.");
            }
            return lancamento;
        }

        /// <summary>
        /// Must be strictly positive: 0.00m throws, 0.01m passes.
        /// </summary>
        decimal ValidarValorCreditoTributario(decimal valorCreditoTributario)
        {
            if (valorCreditoTributario <= 0)
            {
                throw new NegocioException("Valor do Crédito Tributário deve ser informado.");
            }
            return valorCreditoTributario;
        }

        /// <summary>
        /// The estorno movement date is required; DateTime.MinValue means unset.
        /// </summary>
        DateTime ValidarDataMovimento(DateTime dataMovimento)
        {
            if (dataMovimento == DateTime.MinValue)
            {
                throw new NegocioException("Data do Movimento deve ser informado.");
            }
            return dataMovimento;    
        }

        /// <summary>
        /// Only zero is rejected, so a negative history type passes.
        /// </summary>
        short ValidarTipoHistorico(short tipoHistorico)
        {
            if (tipoHistorico == 0)
            {
                throw new NegocioException("Tipo Historico deve ser informado.");
            }
            return tipoHistorico;
        }

        short ValidarNrSequencia(short nrSequencia)
        {
            return nrSequencia;
        }

        /// <summary>
        /// Only zero is rejected; negative numbers pass.
        /// </summary>
        long ValidarVNossoNumero(long nossoNumero)
        {
            if (nossoNumero  == 0)
            {
                throw new NegocioException("Nosso Número deve ser informado.");
            }
            return nossoNumero;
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
