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
    }
}
