using System.Collections.Generic;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// The court's answer to one request, whatever the service: Status "OK" when the request was
    /// taken, Mensagem with the court's text, and Dados with one entry per record sent (its
    /// idRetorno as Chave and the court's code and message as Valor).
    /// </summary>
    public class RetornoTCE
    {
        public string Status { get; set; }

        public string Mensagem { get; set; }

        public IList<RetornoTCEEntry> Dados { get; set; }
    }
}
