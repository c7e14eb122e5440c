using System;

namespace JALTENOR.AR.Dominio
{
    public class MensagemRetornoLancamentoCreditoTributario : EntidadeBase
    {
        public virtual short Ano { get; set; }
        public virtual short Bimestre { get; set; }
        public virtual short AnoLancamento { get; set; }
        public virtual string CodigoLancamento { get; set; }
        public virtual string NrMatriculaContribuinte { get; set; }
        public virtual short CodTipoCadastro { get; set; }
        public virtual string NrInscricaoImobiliaria { get; set; }
        public virtual long CodigoRetornoTCE { get; set; }
        public virtual DateTime DtInclusao { get; set; }
        public virtual string Descricao { get; set; }
        public virtual DateTime DataMovimento { get; set; }
        public virtual short TipoHistorico { get; set; }
        public virtual short NrSequencia { get; set; }
        public virtual long NossoNumero { get; set; }

        protected MensagemRetornoLancamentoCreditoTributario() { }

        /// <summary>
        /// Copies every argument unchanged except codigoLancamento, which becomes a string; nothing
        /// is validated.
        /// </summary>
        public MensagemRetornoLancamentoCreditoTributario(short ano,
                                                          short bimestre,
                                                          short anoLancamento,
                                                          long codigoLancamento,
                string nrMatriculaContribuinte,
                short codTipoCadastro,
                string nrInscricaoImobiliaria,
                DateTime dataMovimento,
                short tipoHistorico,
                short nrSequencia,
                long nossoNumero,
                DateTime dtInclusao,
                string descricao,
                                                    long codigoRetornoTCE
            )
        {
            Ano = ano;
            Bimestre = bimestre;
            AnoLancamento = anoLancamento;
            // long.ToString yields unpadded digits, so a code of 1500 is stored as "1500".
            CodigoLancamento = codigoLancamento.ToString();
            CodTipoCadastro = codTipoCadastro;
            NrInscricaoImobiliaria = nrInscricaoImobiliaria;
            NrMatriculaContribuinte = nrMatriculaContribuinte;
            DtInclusao = dtInclusao;
            Descricao = descricao;
            CodigoRetornoTCE = codigoRetornoTCE;
            // DataMovimento, TipoHistorico, NrSequencia and NossoNumero are copied as given. Zero
            // or DateTime.MinValue is accepted here, although the launch entity itself rejects
            // some of these values.
            DataMovimento = dataMovimento;
            TipoHistorico = tipoHistorico;
            NrSequencia = nrSequencia;
            NossoNumero = nossoNumero;
        }
    }
}
