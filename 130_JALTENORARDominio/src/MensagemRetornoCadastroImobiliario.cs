/*
 * Plain record of a returned message about a property registration. It holds the year, bimestre,
 * cadastro type, registration number, return code, inclusion date and description. The public
 * constructor copies all seven arguments unchanged, with no validation, and the protected one
 * leaves every property at its default.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class MensagemRetornoCadastroImobiliario : EntidadeBase
    {
        public virtual short Ano { get; set; }
        public virtual short Bimestre { get; set; }
        public virtual short CodTipoCadastro { get; set; }
        public virtual string NumeroInscricaoImobiliaria { get; set; }
        public virtual long CodigoRetornoTCE { get; set; }
        public virtual DateTime DtInclusao { get; set; }
        public virtual string Descricao { get; set; }

        protected MensagemRetornoCadastroImobiliario() { }

        /// <summary>
        /// The parameter order differs from the property order: codigoRetornoTCE comes last, after
        /// dtInclusao and descricao.
        /// </summary>
        public MensagemRetornoCadastroImobiliario(short ano,
                                                  short bimestre,
                                                  short codTipoCadastro,
                                                  string numeroInscricaoImobiliaria,
                                                  DateTime dtInclusao,
                                                  string descricao,
                                                  long codigoRetornoTCE
                                                )
        {
            Ano = ano;
            Bimestre = bimestre;
            CodTipoCadastro = codTipoCadastro;
            NumeroInscricaoImobiliaria = numeroInscricaoImobiliaria;
            DtInclusao = dtInclusao;
            Descricao = descricao;
            CodigoRetornoTCE = codigoRetornoTCE;
        }
    }
}
