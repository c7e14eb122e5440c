namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// One key/value pair of a court answer. Valor is the object the reply carried: for the result
    /// of a record, the service's codigoMensagem (properties codigo and mensagem).
    /// </summary>
    public class RetornoTCEEntry
    {
        public string Chave { get; set; }

        public object Valor { get; set; }
    }
}
