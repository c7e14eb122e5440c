/*
 * Holds one system parameter as a group number, a key and a string value.
 */
namespace JALTENOR.AR.Aplicacao
{
    public class ParametroSistemaDTO
    {
        public int GRUPO { get; set; }
        public string CHAVE { get; set; }
        public string VALOR { get; set; }
    }
}
