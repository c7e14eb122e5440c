/*
 * Records one write-off (baixa) against a tax credit entry. The public constructor passes each
 * argument through a private Validar method and assigns the returned value to its property. It
 * stops with a NegocioException at the first argument that fails, so when several arguments are
 * bad the message names the earliest one in assignment order. Every new instance starts with
 * SituacaoEnvio set to NaoEnviado. AlterarSituacaoEnvio later replaces that status with whatever
 * value it is given, without looking at the previous one.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class BaixaCreditoTributario : EntidadeBase
    {
        public virtual LancamentoCreditoTributario LancamentoCreditoTributario { get; set; }
        public virtual long CodigoSequencialBaixa { get; set; }
        public virtual DateTime DataBaixa { get; set; }
        public virtual short TipoBaixa { get; set; }
        public virtual decimal ValorOperacaoBaixa { get; set; }
        public virtual char IndicativoEstornoBaixa { get; set; }
        public virtual string MotivoBaixa { get; set; }        
        public virtual DateTime DataMovimento { get; set; }
        public virtual short TipoHistorico { get; set; }
        public virtual short NrSequencia { get; set; }
        public virtual long NossoNumero { get; set; }
        /// <summary>
        /// Send status of this write-off: the public constructor sets it to NaoEnviado, and it
        /// changes afterwards through AlterarSituacaoEnvio or the public setter.
        /// </summary>
        public virtual SituacaoEnvio SituacaoEnvio { get; set; }     
        
        /// <summary>
        /// Creates an instance without running any validation, so only subclasses or
        /// reflection-based code can build one that skips the checks.
        /// </summary>
        protected BaixaCreditoTributario() { }

        /// <summary>
        /// The four estorno-prefixed parameters fill DataMovimento, TipoHistorico, NrSequencia and
        /// NossoNumero. All other arguments land in the property of the same name after their
        /// validator accepts them.
        /// </summary>
        public BaixaCreditoTributario(LancamentoCreditoTributario lancamento,
                                            long codigoSequencialBaixa,
                                            DateTime dataBaixa,
                                            short tipoBaixa,
                                            decimal valorOperacaoBaixa,
                                            char indicativoEstornoBaixa,
                                            string motivoBaixa,
                                            DateTime estornoDataMovimento, 
                                            short estornoTipoHistorico, 
                                            short estornoNrSequencia, 
                                            long estornoNossoNumero)
        {
            this.LancamentoCreditoTributario = ValidarLancamento(lancamento);
            this.CodigoSequencialBaixa = ValidarCodigoSequencialBaixa(codigoSequencialBaixa);
            this.DataBaixa = ValidarDataBaixa(dataBaixa);
            this.TipoBaixa = ValidarTipoBaixa(tipoBaixa);
            this.ValorOperacaoBaixa = ValidarValorOperacaoBaixa(valorOperacaoBaixa);
            this.IndicativoEstornoBaixa = ValidarIndicativoEstornoBaixa(indicativoEstornoBaixa);
            this.MotivoBaixa = ValidarMotivoBaixa(motivoBaixa);
            this.DataMovimento = ValidarDataMovimento(estornoDataMovimento);
            this.TipoHistorico = ValidarTipoHistorico(estornoTipoHistorico);
            this.NrSequencia = ValidarNrSequencia(estornoNrSequencia);
            this.NossoNumero = ValidarVNossoNumero(estornoNossoNumero);
            this.SituacaoEnvio = SituacaoEnvio.NaoEnviado;              
        }

        /// <summary>
        /// Rejects a null entry and also one whose ID is still 0, so the write-off can only
        /// reference an entry that already carries an identifier.
        /// </summary>
        LancamentoCreditoTributario ValidarLancamento(LancamentoCreditoTributario lancamento)
        {
            if (lancamento == null || lancamento.ID == 0)
            {
                throw new NegocioException("Lançamento do Crédito Tributário não encontrado.");
            }
            return lancamento;
        }

        long ValidarCodigoSequencialBaixa(long codigoSequencialBaixa)
        {
            if (codigoSequencialBaixa <= 0)
            {
                throw new NegocioException("Código Sequencial da Baixa deve ser informado.");
            }
            return codigoSequencialBaixa;
        }

        /// <summary>
        /// DateTime.MinValue is the default of DateTime, so an unassigned date fails here; any
        /// other date, past or future, is accepted.
        /// </summary>
        DateTime ValidarDataBaixa(DateTime dataBaixa)
        {
            if (dataBaixa == DateTime.MinValue)
            {
                throw new NegocioException("Data de baixa deve ser informado.");
            }
            return dataBaixa;
        }

        /// <summary>
        /// Zero and negatives throw, e.g. -1 and 0 fail while 1 passes.
        /// </summary>
        short ValidarTipoBaixa(short tipoBaixa)
        {
            if (tipoBaixa <=0 )
            {
                throw new NegocioException("Tipo da Baixa deve ser informado.");
            }
            return tipoBaixa;
        }

        /// <summary>
        /// The amount must be strictly positive: 0.00m throws, 0.01m passes, and no upper bound
        /// applies.
        /// </summary>
        decimal ValidarValorOperacaoBaixa(decimal valorOperacaoBaixa)
        {
            if (valorOperacaoBaixa <= 0)
            {
                throw new NegocioException("Valor da Operação de Baixa deve ser informado.");
            }
            return valorOperacaoBaixa;
        }

        /// <summary>
        /// Only the uppercase characters 'S' and 'N' are accepted; lowercase 's' or any other
        /// character throws the invalid-indicator message.
        /// </summary>
        char ValidarIndicativoEstornoBaixa(char indicativoEstornoBaixa)
        {
            if (string.IsNullOrEmpty(indicativoEstornoBaixa.ToString()))
            {
                throw new NegocioException("Indicativo de Estorno da Baixa deve ser informado.");
            }
            if (indicativoEstornoBaixa != 'S' && indicativoEstornoBaixa != 'N')
            {
                throw new NegocioException("Indicativo de Estorno da Baixa inválido.");
            }
            return indicativoEstornoBaixa;
        }

        /// <summary>
        /// Only null and the empty string are rejected; a string of spaces passes and no length
        /// limit applies.
        /// </summary>
        string ValidarMotivoBaixa(string motivoBaixa)
        {
            if (string.IsNullOrEmpty(motivoBaixa))
            {
                throw new NegocioException("Motivo da Baixa deve ser informado.");
            }           
            return motivoBaixa;
        }


        DateTime ValidarDataMovimento(DateTime dataMovimento)
        {
            if (dataMovimento == DateTime.MinValue)
            {
                throw new NegocioException("Data do Movimento deve ser informado.");
            }
            return dataMovimento;
        }


        /// <summary>
        /// Unlike TipoBaixa, only zero is rejected here, so a negative history type such as -3 is
        /// accepted.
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
        /// Only zero is rejected; a negative number passes unchanged.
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
        /// Overwrites the send status with any value, without checking the current one.
        /// </summary>
        public virtual void AlterarSituacaoEnvio(SituacaoEnvio situacao)
        {
            this.SituacaoEnvio = situacao;
        }
    }
}
