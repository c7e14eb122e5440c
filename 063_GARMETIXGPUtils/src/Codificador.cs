using System;
using System.Text;

namespace GARMETIX.GP.Utils
{
    /// <summary>
    /// Turns a text (a certificate password) into the form kept in the database and back:
    /// Base64 of its UTF-8 bytes. Null or empty text stays as it is.
    /// </summary>
    public static class Codificador
    {
        public static string Encode(string texto)
        {
            if (string.IsNullOrEmpty(texto))
                return texto;
            return Convert.ToBase64String(Encoding.UTF8.GetBytes(texto));
        }

        public static string Decode(string textoCodificado)
        {
            if (string.IsNullOrEmpty(textoCodificado))
                return textoCodificado;
            return Encoding.UTF8.GetString(Convert.FromBase64String(textoCodificado));
        }
    }
}
