/*
 * Holds one lançamento record with its parcel, year, inscription and cadastro type, plus the
 * movement key and value listed under OUTROS.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class LancamentoCreditoTributarioARDTO
    {
        public int NossoNumero { get; set; }
        public string NaturezaReceita { get; set; }
        public short SituacaoParcela { get; set; }
        public DateTime DataContabil { get; set; }
        public short AnoDebito { get; set; }
        public short NumeroParcela { get; set; }
        public string NumeroInscricaoImobiliaria { get; set; }
        public string ChaveInscricao { get; set; }
        public short TipoCadastro { get; set; }
        /// <summary>
        /// A nullable double, so a record can exist without a contribuinte matrícula;
        /// LancamentoCreditoTributarioDTO uses the same type.
        /// </summary>
        public double? NumeroMatriculaContribuinte { get; set; }

        // OUTROS
        public DateTime DataMovimento { get; set; }
        public short TipoHistorico { get; set; }
        public short NumeroSequencia { get; set; }

        public decimal ValorOperacao { get; set; }
        public short Tributo { get; set; }
    }
}
