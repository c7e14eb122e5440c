/*
 * Abstract B detail segment, created as a Detalhe record with service data tagged "B", a
 * complementary data holder and Aviso set to NaoEmiteAviso. Batch validation expects one B per A
 * and a non-null Link on each B.
 */
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Segmentos.Base
{
    public abstract class SegmentoB : SegmentoBase
    {
        public SegmentoB() : base(TipoRegistro.Detalhe)
        {
            Servico = new ServicoSegmento("B");
            DadosComplementares = new DadosComplementaresSegmentoB();
            Aviso = Aviso.NaoEmiteAviso;
        }

        #region "Propriedades"

        public ServicoSegmento Servico { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 3)]
        public string CNAB { get; set; }

        public DadosComplementaresSegmentoB DadosComplementares { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 1)]
        public Aviso Aviso { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 6)]
        public int CodigoUGCentralizadora { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 8)]
        public int IdentificacaoDoBancoNoSPB { get; set; }
        #endregion
    }

}
