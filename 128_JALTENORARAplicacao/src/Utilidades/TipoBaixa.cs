/*
 * Looks up a code in a fixed table of byte pairs.
 */
using System.Collections.Generic;

namespace JALTENOR.AR.Aplicacao.Utilidades
{
    public static class TipoBaixa
    {
        /// <summary>
        /// Built on first use; each pair is searched by Value to find its Key.
        /// </summary>
        private static IList<KeyValuePair<byte, byte>> _listaTipoBaixa;
       
        private static void CarregaTipoBaixaRegra()
        {
            if (_listaTipoBaixa == null)
            {
                _listaTipoBaixa = new List<KeyValuePair<byte, byte>>();

                _listaTipoBaixa.Add(new KeyValuePair<byte, byte>(1, 10));
                _listaTipoBaixa.Add(new KeyValuePair<byte, byte>(2, 15));
                _listaTipoBaixa.Add(new KeyValuePair<byte, byte>(4, 11));
                _listaTipoBaixa.Add(new KeyValuePair<byte, byte>(5, 16));
                _listaTipoBaixa.Add(new KeyValuePair<byte, byte>(6, 23));
                _listaTipoBaixa.Add(new KeyValuePair<byte, byte>(7, 13));
                _listaTipoBaixa.Add(new KeyValuePair<byte, byte>(8, 20));
                _listaTipoBaixa.Add(new KeyValuePair<byte, byte>(9, 21));
                _listaTipoBaixa.Add(new KeyValuePair<byte, byte>(10, 30));
                _listaTipoBaixa.Add(new KeyValuePair<byte, byte>(11, 29));
                // Key 11 appears twice, so both operation 29 and operation 9 convert to 11.
                _listaTipoBaixa.Add(new KeyValuePair<byte, byte>(11, 9));
            }
        }

        public static byte ConverteTipoBaixa(int operacao)
        {
            CarregaTipoBaixaRegra();

            // The first pair whose Value equals operacao wins: 15 gives 2 and 30 gives 10.
            foreach (var registro in _listaTipoBaixa)
            {
                if (registro.Value == operacao)
                    return registro.Key;
            }

            // Any operation not in the table, such as 99, also yields 11.
            return 11;
        }
    }
}
