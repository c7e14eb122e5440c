/*
 * Abstract A detail segment, created as a Detalhe record. The constructor builds service data
 * tagged "A", movement, favoured-party and credit objects, so every nested object starts non-null.
 * Its Credito.ValorPagamento feeds the batch trailer total. ObterSegmentos places the segments
 * whose Link is this A directly after it.
 */
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Segmentos.Base
{
    public abstract class SegmentoA : SegmentoBase
    {
        public SegmentoA() : base(TipoRegistro.Detalhe)
        {
            Servico = new ServicoSegmento("A");
            Movimento = new ServicoMovimento();
            Favorecido = new Favorecido();
            Credito = new Credito();
            // Aviso defaults to NaoEmiteAviso, so a segment left untouched still writes a defined
            // value.
            Aviso = Aviso.NaoEmiteAviso;
        }

        #region "Propriedades"

        public ServicoSegmento Servico { get; set; }
        public ServicoMovimento Movimento { get; set; }
        public Favorecido Favorecido { get; set; }
        public Credito Credito { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 40)]
        public string Informacao2 { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 2)]
        public CodigoFinalidadeDoc CodigoFinalidadeDoc { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 5)]
        public string CodigoFinalidadeTED { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 2)]
        public string CodigoFinalidadeComplementar { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 3)]
        public string CNAB { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 1)]
        public Aviso Aviso { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 10)]
        public string Ocorrencias { get; set; }

        #endregion
    }

}
