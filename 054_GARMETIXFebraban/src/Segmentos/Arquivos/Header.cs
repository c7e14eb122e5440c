/*
 * File header record. The constructor copies the bank code from the Banco member's BancoAttribute
 * into Controle, keeps the company, and builds an Arquivo from the file type, bank and sequence
 * number. The bank name is read from the same attribute on every access. The CNAB and reserved
 * fields are plain strings for the caller to fill.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.Helpers;

namespace GARMETIX.Febraban.Segmentos.Arquivos
{
    public class Header : SegmentoBase
    {
        private readonly Banco _banco;
        public Header(TipoArquivo tipoArquivo, Banco banco, int sequenciaArquivo, Empresa empresa) : base(TipoRegistro.HeaderDeArquivo)
        {
            _banco = banco;

            // Controle must already exist from the base constructor. A Banco member without
            // BancoAttribute makes Atributos return null and this line throw.
            Controle.Banco = _banco.Atributos<BancoAttribute>().Codigo;
            Empresa = empresa;
            Arquivo = new Arquivo(tipoArquivo, banco, sequenciaArquivo);
        }

        #region "Propriedades"
        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 9)]
        public string CNAB1 { get; set; }

        #region "empresa"
        public Empresa Empresa { get; set; }
        #endregion

        #region "banco"
        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 30)]
        public string NomeDoBanco { get { return _banco.Atributos<BancoAttribute>().Nome; } }
        #endregion

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 10)]
        public string CNAB2 { get; set; }

        #region "Arquivo"
        public Arquivo Arquivo { get; set; }
        #endregion

        #region "Uso exclusivo FEBRABAN/CNAB"
        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 20)]
        public string ReservadoBanco { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 20)]

        public string ReservadoEmpresa { get; set; }
        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 29)]
        public string CNAB3 { get; set; }

        #endregion
    }
     #endregion
}
