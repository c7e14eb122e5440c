/*
 * Represents a taxpayer record. Its constructors validate the registration number, update date,
 * full name and active flag through private Validar methods, which throw NegocioException on the
 * first bad value. The six-argument constructor also stores TipoContribuinte and NrDocContribuinte
 * without checking them, while the four-argument one leaves both at 0. Neither constructor sets
 * NovoNrMatriculaContribuinte, so it stays null until assigned through its setter. New instances
 * start with SituacaoEnvio NaoEnviado.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class Contribuinte : EntidadeBase
    {
        public virtual string NrMatriculaContribuinte { get; set; }
        public virtual DateTime DtAtualizacaoCadastral { get; set; }
        public virtual short TipoContribuinte { get; set; }
        public virtual long NrDocContribuinte { get; set; }
        public virtual string NomeCompletoContribuinte { get; set; }
        public virtual char CadastroAtivo { get; set; }
        public virtual string NovoNrMatriculaContribuinte { get; set; }
        public virtual SituacaoEnvio SituacaoEnvio { get; set; }

        /// <summary>
        /// Bypasses every validator; only subclasses or reflection-based code can call it.
        /// </summary>
        protected Contribuinte() { }

        /// <summary>
        /// TipoContribuinte and NrDocContribuinte are copied as given, so 0 or negative values are
        /// kept.
        /// </summary>
        public Contribuinte(string nrMatriculaContribuinte, 
                                   DateTime dtAtualizacaoCadastral,
                                   short tipoContribuinte,
                                   long nrDocContribuinte,
                                   string nomeCompletoContribuinte,
                                   char cadastroAtivo)
        {
            this.NrMatriculaContribuinte = ValidarMatricula(nrMatriculaContribuinte);
            this.DtAtualizacaoCadastral = ValidarDtAtualizacaoCadastral(dtAtualizacaoCadastral);
            this.TipoContribuinte = tipoContribuinte;
            this.NrDocContribuinte  = nrDocContribuinte;
            this.NomeCompletoContribuinte = ValidarNomeCompletoContribuinte(nomeCompletoContribuinte);
            this.CadastroAtivo = ValidarCadastroAtivo(cadastroAtivo);
            this.SituacaoEnvio = SituacaoEnvio.NaoEnviado; 
        }

        /// <summary>
        /// Same checks as the longer constructor; TipoContribuinte and NrDocContribuinte remain 0.
        /// </summary>
        public Contribuinte(string nrMatriculaContribuinte,
                                   DateTime dtAtualizacaoCadastral,
                                   string nomeCompletoContribuinte,
                                   char cadastroAtivo)
        {
            this.NrMatriculaContribuinte = ValidarMatricula(nrMatriculaContribuinte);
            this.DtAtualizacaoCadastral = ValidarDtAtualizacaoCadastral(dtAtualizacaoCadastral);
            this.NomeCompletoContribuinte = ValidarNomeCompletoContribuinte(nomeCompletoContribuinte);
            this.CadastroAtivo = ValidarCadastroAtivo(cadastroAtivo);
            this.SituacaoEnvio = SituacaoEnvio.NaoEnviado;
        }

        /// <summary>
        /// Replaces the send status with any value, without a check on the current one.
        /// </summary>
        public virtual void AlterarSituacaoEnvio(SituacaoEnvio situacao)
        {
            this.SituacaoEnvio = situacao;
        }

        /// <summary>
        /// Required and at most 16 characters: a 17-character registration throws the length
        /// message.
        /// </summary>
        string ValidarMatricula(string nrMatricula)
        {
            if (string.IsNullOrEmpty(nrMatricula))
            {
                throw new NegocioException("Número/Matricula do Contribuinte deve ser informado.");
            }
            if (nrMatricula.Length > 16)
            {
                throw new NegocioException("Número/Matricula do Contribuinte deve possuir no máximo 16 dígitos.");
            }
            return nrMatricula;
        }

        /// <summary>
        /// DateTime.MinValue, the default of DateTime, is treated as an unset date.
        /// </summary>
        DateTime ValidarDtAtualizacaoCadastral(DateTime dtAtualizacaoCadastral)
        {
            if (dtAtualizacaoCadastral == DateTime.MinValue)
            {
                throw new NegocioException("Data de atualização cadastral deve ser informado.");
            }
            return dtAtualizacaoCadastral;
        }

        /// <summary>
        /// Required and at most 512 characters; a name made only of spaces passes.
        /// </summary>
        string ValidarNomeCompletoContribuinte(string nomeCompletoContribuinte)
        {
            if (string.IsNullOrEmpty(nomeCompletoContribuinte))
            {
                throw new NegocioException("Nome Completo do Contribuinte deve ser informado.");
            }
            if (nomeCompletoContribuinte.Length > 512)
            {
                throw new NegocioException("Nome Completo do Contribuinte deve possuir no máximo 512 dígitos.");
            }
            return nomeCompletoContribuinte;
        }

        /// <summary>
        /// Accepts only uppercase 'S' or 'N'; any other character throws the invalid-indicator
        /// message.
        /// </summary>
        char ValidarCadastroAtivo(char cadastroAtivo)
        {
            if (string.IsNullOrEmpty(cadastroAtivo.ToString()))
            {
                throw new NegocioException("Indicativo de Cadastro deve ser informado.");
            }
            if (cadastroAtivo != 'S' && cadastroAtivo != 'N')
            {
                throw new NegocioException("Indicativo de Cadastro inválido.");
            }
            return cadastroAtivo;
        }
    }
}
