using System;

namespace JALTENOR.AR.Dominio
{
    /// <summary>
    /// Business-rule violation raised by the domain's validations; its Message is the text that the
    /// application records as the return message of the item.
    /// </summary>
    public class NegocioException : Exception
    {
        public NegocioException(string mensagem) : base(mensagem)
        {
        }
    }
}
