/*
 * Holds the control fields that records carry: bank code, batch number and record type. The
 * reported batch number depends on the record type.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class Controle
    {
        private int _lote;
        public Controle(TipoRegistro registro)
        {
            Registro = registro;
        }

        #region "Propriedades"

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 3)]
        public int Banco { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 4)]
        public int Lote
        {
            get
            {
                // File header records always report batch 0 and file trailer records 9999,
                // whatever was set. Other types return the stored value, so setting Lote on those
                // two types has no visible effect.
                if (Registro == TipoRegistro.HeaderDeArquivo)
                    return 0;
                if (Registro == TipoRegistro.TrailerDeArquivo)
                    return 9999;
                return _lote;
            }
            set
            {
                _lote = value;
            }
        }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 1)]
        public TipoRegistro Registro { get; set; }

        #endregion
    }
}
