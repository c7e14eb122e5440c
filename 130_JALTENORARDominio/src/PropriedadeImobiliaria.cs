/*
 * Links a cadastro to a contributor, with the date ownership changed and the owner's condition
 * code. The public constructor validates each argument in turn and throws NegocioException on the
 * first failure. It then starts the record as NaoEnviado. AlterarSituacaoEnvio later moves the
 * record between the SituacaoEnvio states.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class PropriedadeImobiliaria: EntidadeBase
    {
        public virtual Cadastro Cadastro { get; set; }
        public virtual Contribuinte Contribuinte { get; set; }
        public virtual DateTime DtAlteracaoTitularidade { get; set; }
        public virtual short CondicaoImovelProprietario { get; set; }
        public virtual SituacaoEnvio SituacaoEnvio { get; set; }

        protected PropriedadeImobiliaria()
        {

        }

        public PropriedadeImobiliaria(Cadastro cadastro, Contribuinte contribuinte, DateTime dtAlteracaoTitularidade, short condicaoImovelProprietario)
        {            
            // The checks run in this order, so a missing cadastro is reported even when the
            // contributor is also missing.
            this.Cadastro = ValidarCadastro(cadastro);
            this.Contribuinte = ValidarContribuinte(contribuinte);
            DtAlteracaoTitularidade = ValidarDtAlteracaoTitularidade(dtAlteracaoTitularidade);
            CondicaoImovelProprietario = ValidarCondicaoContribuinte(condicaoImovelProprietario);
            this.SituacaoEnvio = SituacaoEnvio.NaoEnviado;
        }

        private DateTime ValidarDtAlteracaoTitularidade(DateTime dtAlteracaoTitularidade)
        {
            // DateTime.MinValue is DateTime's default, so an unset date is rejected here.
            if (dtAlteracaoTitularidade == DateTime.MinValue)
                throw new NegocioException("Data de alteração titularidade deve ser informado.");

            return dtAlteracaoTitularidade;
        }

        private Contribuinte ValidarContribuinte(Contribuinte contribuinte)
        {
            // An entity with ID 0 counts as absent, just like null, so an unsaved contributor is
            // refused.
            if (contribuinte == null || contribuinte.ID == 0)
                throw new NegocioException("Contribuinte deve ser informado.");

            return contribuinte;
        }        

        private Cadastro ValidarCadastro(Cadastro cadastro)
        {
            if (cadastro == null || cadastro.ID == 0)
                throw new NegocioException("Cadastro deve ser informado.");

            return cadastro;
        }

        /// <summary>
        /// No transition rule applies: any SituacaoEnvio value, including a return to NaoEnviado,
        /// is accepted.
        /// </summary>
        public virtual void AlterarSituacaoEnvio(SituacaoEnvio situacao)
        {
            this.SituacaoEnvio = situacao;
        }

        private short ValidarCondicaoContribuinte(short codicaoContribuinte)
        {
            // Zero gets the "must be informed" message; other values outside 1 to 4, such as 5 or
            // -1, get the "invalid" message.
            if (codicaoContribuinte == 0)
                throw new NegocioException("Condição do Contribuinte deve ser informado.");

            if (codicaoContribuinte < 1 || codicaoContribuinte > 4)
                throw new NegocioException("Condição do Contribuinte inválido.");

            return codicaoContribuinte;
        }
    }
}
