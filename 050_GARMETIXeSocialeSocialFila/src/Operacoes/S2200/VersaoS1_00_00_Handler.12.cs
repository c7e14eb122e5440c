/*
 * Maps a dynamic value to a flag string: null gives "INVALIDO", zero gives "N", and any other
 * value gives "S".
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region Métodos Auxiliares

        private string RetornaBooleanoParaString(dynamic value)
        {
            if (value != null)
            {
                // This comparison is bound at runtime, so 5 yields "S", and a type with no
                // equality against an int throws instead of returning a flag.
                if (value == 0)
                {
                    return "N";
                }
                return "S";
            }
            return "INVALIDO";
        }

        #endregion Métodos Auxiliares

    }
}
