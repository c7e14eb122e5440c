/*
 * Holds one return message recorded for a property record, keyed by year, bimester, cadastro type,
 * inscription and contributor codes, together with its TCE return code, inclusion date and text.
 * The public constructor copies its arguments unchanged with no validation, so nulls and zeros are
 * stored as given.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class MensagemRetornoPropriedadeImobiliaria : EntidadeBase
    {
        public virtual short Ano { get; set; }

        public virtual short Bimestre { get; set; }

        public virtual short CodTipoCadastro { get; set; }

        public virtual string CodigoChaveInscricao { get; set; }

        public virtual string CodigoContribuinte { get; set; }

        public virtual long CodigoRetornoTCE { get; set; }

        public virtual DateTime DtInclusao { get; set; }

        public virtual string Descricao { get; set; }

        /// <summary>
        /// The parameterless constructor is protected, so only derived types or reflection-based
        /// creation can build an empty instance.
        /// </summary>
        protected MensagemRetornoPropriedadeImobiliaria()
        {

        }

        /// <summary>
        /// Parameter names differ from the properties: nrMatriculaContribuinte fills
        /// CodigoContribuinte, nrInscricaoImobiliaria fills CodigoChaveInscricao and mensagem fills
        /// Descricao.
        /// </summary>
        public MensagemRetornoPropriedadeImobiliaria(short ano
                                                    , short bimestre
                                                    , string nrMatriculaContribuinte
                                                    , short codTipoCadastro
                                                    , string nrInscricaoImobiliaria
                                                    , DateTime dtInclusao
                                                    , string mensagem
                                                    , long codigoRetornoTCE)
        {
            Ano = ano;
            Bimestre = bimestre;
            CodigoContribuinte = nrMatriculaContribuinte;
            CodTipoCadastro = codTipoCadastro;
            CodigoChaveInscricao = nrInscricaoImobiliaria;
            CodigoRetornoTCE = codigoRetornoTCE;
            DtInclusao = dtInclusao;
            Descricao = mensagem;
        }
    }
}
