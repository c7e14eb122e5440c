/*
 * Builds a validated tax-credit entry. The public constructor passes each argument through a
 * private Validar method, which returns it unchanged or throws NegocioException, and assigns the
 * result to the matching property. The checks run in a fixed order and the first failure stops
 * construction, so a caller with several bad arguments learns only of the earliest. Which of
 * Cadastro and Contribuinte is required depends on CodigoTipoCredito. Validation happens only in
 * the constructor: the public setters run none of these checks, and SituacaoEnvio starts as
 * NaoEnviado and changes only through AlterarSituacaoEnvio.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class LancamentoCreditoTributario : EntidadeBase
    {
        public virtual short AnoLancamento { get; set; }
        public virtual long CodigoLancamento { get; set; }
        public virtual short CodigoTipoCredito { get; set; }
        public virtual short CodigoTipoOperacao { get; set; }
        public virtual DateTime DataLancamento { get; set; }
        public virtual int AnoMesCompetencia { get; set; }
        public virtual Cadastro Cadastro { get; set; }
        public virtual Contribuinte Contribuinte { get; set; }
        public virtual decimal ValorLancamento { get; set; }
        public virtual DateTime DataMovimento { get; set; }
        public virtual short TipoHistorico { get; set; }
        public virtual short NrSequencia { get; set; }
        public virtual long NossoNumero { get; set; }
        /// <summary>
        /// With a protected setter, code outside this class and its subclasses can change this
        /// value only through AlterarSituacaoEnvio.
        /// </summary>
        public virtual SituacaoEnvio SituacaoEnvio { get; protected set; }

        /// <summary>
        /// Leaves every property at its default and skips all validation; being protected, it is
        /// reachable only from this class and its subclasses.
        /// </summary>
        protected LancamentoCreditoTributario() { }

        public LancamentoCreditoTributario(short anoLancamento,
                                           long codigoLancamento,
                                           short codigoTipoCredito,
                                           short codigoTipoOperacao,
                                           DateTime dataLancamento,
                                           int anoMesCompetencia,
                                           decimal valorLancamento,
                                           DateTime dataMovimento,
                                           short tipoHistorico,
                                           short nrSequencia,
                                           long nossoNumero,
                                           Cadastro cadastro = null,
                                           Contribuinte contribuinte = null)
        {
            AnoLancamento = ValidarAnoLancamento(anoLancamento);
            CodigoLancamento = ValidarCodigoLancamento(codigoLancamento);
            CodigoTipoCredito = ValidarCodigoTipoCredito(codigoTipoCredito);
            CodigoTipoOperacao = ValidarCodigoTipoOperacao(codigoTipoOperacao);
            DataLancamento = ValidarDataLancamento(dataLancamento);
            AnoMesCompetencia = ValidarAnoMesCompetencia(anoMesCompetencia);
            ValorLancamento = ValidarValorLancamento(valorLancamento);
            DataMovimento = ValidarDataMovimento(dataMovimento);
            TipoHistorico = ValidarTipoHistorico(tipoHistorico);
            NrSequencia = ValidarNrSequencia(nrSequencia);
            NossoNumero = ValidarVNossoNumero(nossoNumero);
            // Contribuinte is validated before Cadastro. So for a credit type other than 1 or 2
            // with neither given, the contribuinte message is the one thrown.
            Contribuinte = ValidarContribuinte(contribuinte, codigoTipoCredito);
            Cadastro = ValidarCadastro(cadastro, codigoTipoCredito);
            SituacaoEnvio = SituacaoEnvio.NaoEnviado;
            // Runs last, after every property is assigned, and reads the raw arguments rather than
            // the properties.
            ValidarTaxaOuContribuicaoMelhoria(codigoTipoCredito, cadastro, contribuinte);
        }

        /// <summary>
        /// For credit types 4 and 5, throws only when the contribuinte and the cadastro are both
        /// missing, treating null and an ID of 0 alike. Example: type 4 with a null contribuinte
        /// and a cadastro whose ID is 7 passes. Other types pass through untouched.
        /// </summary>
        private void ValidarTaxaOuContribuicaoMelhoria(short codigoTipoCredito, Cadastro cadastro, Contribuinte contribuinte)
        {
            if (codigoTipoCredito == 4 || codigoTipoCredito == 5)
            {
                if (contribuinte == null || contribuinte.ID == 0)
                {
                    if (cadastro == null || cadastro.ID == 0)
                    {
                        throw new NegocioException("No caso de TAXAS e CONTRIBUIÇÃO DE MELHORIA, deve-se informar obrigatoriamente ou o Número/Matrícula do Contribuinte ou Número de Inscrição Imobiliária, dependendo da característica do tributo.");
                    }
                }
            }
        }

        /// <summary>
        /// DateTime.MinValue is the default of an unset DateTime, so it counts as not informed; any
        /// other date, past or future, is accepted.
        /// </summary>
        private DateTime ValidarDataMovimento(DateTime dataMovimento)
        {
            if (dataMovimento == DateTime.MinValue)
            {
                throw new NegocioException("Data do Movimento deve ser informado.");
            }
            return dataMovimento;
        }

        /// <summary>
        /// Only zero is rejected; negative values pass.
        /// </summary>
        private short ValidarTipoHistorico(short tipoHistorico)
        {
            if (tipoHistorico == 0)
            {
                throw new NegocioException("Tipo Historico deve ser informado.");
            }
            return tipoHistorico;
        }

        /// <summary>
        /// Returns the value unchanged, so zero and negative numbers are accepted.
        /// </summary>
        private short ValidarNrSequencia(short nrSequencia)
        {
            return nrSequencia;
        }

        private long ValidarVNossoNumero(long nossoNumero)
        {
            if (nossoNumero == 0)
            {
                throw new NegocioException("Nosso Número deve ser informado.");
            }
            return nossoNumero;
        }


        /// <summary>
        /// Credit types 1 and 2 accept any contribuinte, null included; every other type needs a
        /// non-null contribuinte whose ID is not 0.
        /// </summary>
        private Contribuinte ValidarContribuinte(Contribuinte contribuinte, short codigoTipoCredito)
        {
            if(codigoTipoCredito == 1 || codigoTipoCredito == 2)
            {
                return contribuinte;
            }
            else
            {
                if (contribuinte == null || contribuinte.ID == 0)
                {
                    throw new NegocioException("Contribuinte não localizado. Obrigatório quando não se tratar de IPTU ou ITBI.");
                }
            }
            return contribuinte;
        }

        /// <summary>
        /// The reverse of ValidarContribuinte: types 1 and 2 need a non-null cadastro with a
        /// nonzero ID, while every other type accepts anything, null included.
        /// </summary>
        private Cadastro ValidarCadastro(Cadastro cadastro, short codigoTipoCredito)
        {
            if (codigoTipoCredito == 1 || codigoTipoCredito == 2)
            {
                if (cadastro == null || cadastro.ID == 0)
                {
                    throw new NegocioException("Cadastro não localizado. Obrigatório quando tratar-se de IPTU ou ITBI.");
                }
            }
            return cadastro;
        }


        /// <summary>
        /// Zero is checked first so that it gets its own message. Otherwise the year must lie from
        /// 1900 through the current year of the machine clock, so 1899, or any year after the
        /// current one, throws.
        /// </summary>
        private short ValidarAnoLancamento(short anoLancamento)
        {
            if (anoLancamento == 0)
            {
                throw new NegocioException("Condição do Contribuinte deve ser informado.");
            }
            if (anoLancamento > DateTime.Today.Year || anoLancamento < 1900)
            {
                throw new NegocioException("Condição do Contribuinte inválido.");
            }
            return anoLancamento;
        }

        private long ValidarCodigoLancamento(long codigoLancamento)
        {
            if (codigoLancamento == 0)
            {
                throw new NegocioException("Codigo Lançamento deve ser informado.");
            }
            return codigoLancamento;
        }



        private short ValidarCodigoTipoCredito(short codigoTipoCredito)
        {
            if (codigoTipoCredito == 0)
            {
                throw new NegocioException("Tipo de Crédito deve ser informado.");
            }
            return codigoTipoCredito;
        }

        private short ValidarCodigoTipoOperacao(short codigoTipoOperacao)
        {
            if (codigoTipoOperacao == 0)
            {
                throw new NegocioException("Tipo de Operação deve ser informado.");
            }
            return codigoTipoOperacao;
        }

        private DateTime ValidarDataLancamento(DateTime dataLancamento)
        {
            if (dataLancamento == DateTime.MinValue)
            {
                throw new NegocioException("Data do lançamento deve ser informado.");
            }
            return dataLancamento;
        }

        /// <summary>
        /// After zero is rejected, the number's decimal text must be exactly six characters long.
        /// Example: 202403 passes, while 2024 (four characters) and 2024030 (seven) throw.
        /// </summary>
        private int ValidarAnoMesCompetencia(int anoMesCompetencia)
        {
            if (anoMesCompetencia == 0)
            {
                throw new NegocioException("Ano e Mês de competência deve ser informado.");
            }

            if (anoMesCompetencia.ToString().Length != 6)
            {
                throw new NegocioException("Ano e Mês de competência deve possuir no máximo 6 dígitos.");
            }
            return anoMesCompetencia;
        }

        /// <summary>
        /// Only exactly zero is rejected; negative amounts pass.
        /// </summary>
        private decimal ValidarValorLancamento(decimal valorLancamento)
        {
            if (valorLancamento == decimal.Zero)
            {
                throw new NegocioException("Valor do Lançamento do Crédito Tributário deve ser informado.");
            }
            return valorLancamento;
        }


        /// <summary>
        /// Sets any status with no check on the current one, so every transition is allowed,
        /// including a return to NaoEnviado.
        /// </summary>
        public virtual void AlterarSituacaoEnvio(SituacaoEnvio situacao)
        {
            SituacaoEnvio = situacao;
        }
    }
}
