/*
 * Pairs a cadastro type code and description with a tributo code and description, one combination
 * per instance.
 */
namespace JALTENOR.AR.DAL.DTOs
{
    public class TipoCadastroTributo
    {
        public int CODIGO_TIPO_CADASTRO { get; set; }
        public string DESCRICAO_TIPO_CADASTRO { get; set; }
        public int CODIGO_TRIBUTO { get; set; }
        public string DESCRICAO_TRIBUTO { get; set; }
    }
}
