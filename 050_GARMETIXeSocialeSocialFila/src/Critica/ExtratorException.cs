/*
 * Exception type that carries a message together with its causing exception.
 */
using System;

namespace GARMETIX.eSocial.eSocialFila.Critica
{
    public class ExtratorException : Exception
    {
        /// <summary>
        /// Its only constructor requires both values.
        /// </summary>
        public ExtratorException(string message, Exception innerException) : base(message, innerException)
        {

        }
    }
}
