/*
 * Abstract C detail segment, created as a Detalhe record with service data tagged "C",
 * complementary payment data and a substitute ContaCorrente. All three are made in the
 * constructor.
 */
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Segmentos.Base
{
    public abstract class SegmentoC : SegmentoBase
    {
        public SegmentoC() : base(TipoRegistro.Detalhe)
        {
            Servico = new ServicoSegmento("C");
            Pagamento = new PagamentoDadosComplementares();
            Substituta = new ContaCorrente();
        }

        #region "Propriedades"

        public ServicoSegmento Servico { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 3)]
        public string CNAB { get; set; }

        public PagamentoDadosComplementares Pagamento { get; set; }

        public ContaCorrente Substituta { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal ValorINSS { get; set; }

        [Propriedade(46, TipoPropriedadeSaida.Numerico, 20, 0)]
        public long NumeroContaPagamentoCreditada { get; set; }

        /// <summary>
        /// CNAB2 carries two Propriedade attributes that differ in their first argument and length,
        /// so the attribute type must allow multiple uses on one property.
        /// </summary>
        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 113)]
        [Propriedade(46, TipoPropriedadeSaida.AlfaNumerico, 93)]
        public string CNAB2 { get; set; }

        #endregion
    }

}
