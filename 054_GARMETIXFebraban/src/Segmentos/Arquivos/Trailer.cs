/*
 * File trailer record. It copies the bank code from the Banco member's BancoAttribute into
 * Controle and starts with a new TotalTrailerArquivo for the totals, set between two CNAB filler
 * strings.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.Helpers;

namespace GARMETIX.Febraban.Segmentos.Arquivos
{
    public class Trailer : SegmentoBase
    {
        private readonly Banco _banco;
        public Trailer(Banco banco) : base(TipoRegistro.TrailerDeArquivo)
        {
            _banco = banco;
            Controle.Banco = _banco.Atributos<BancoAttribute>().Codigo;
            Totais = new TotalTrailerArquivo();
        }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 9)]
        public string CNAB1 { get; set; }

        public TotalTrailerArquivo Totais { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 205)]
        public string CNAB2 { get; set; }
    }
}
