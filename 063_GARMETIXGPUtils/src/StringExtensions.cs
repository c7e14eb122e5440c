using System.Linq;

namespace GARMETIX.GP.Utils
{
    public static class StringExtensions
    {
        /// <summary>
        /// The digits of the text alone: "1.2.30" gives "1230"; null gives "".
        /// </summary>
        public static string JustNumbers(this string texto)
        {
            return new string((texto ?? string.Empty).Where(char.IsDigit).ToArray());
        }

        /// <summary>
        /// The first tamanho characters of the text, or all of it when shorter: "Extrator" with 3 gives "Ext".
        /// </summary>
        public static string Left(this string texto, int tamanho)
        {
            return texto.Length <= tamanho ? texto : texto.Substring(0, tamanho);
        }
    }
}
