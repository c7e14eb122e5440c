/*
 * Pairs a boletim field's code and description with Tabela and Campo name strings.
 */
namespace JALTENOR.AR.DAL.DTOs
{
    public class CampoBoletim
    {
        public long Codigo { get; set; }
        public string Descricao { get; set; }
        public string Tabela { get; set; }
        public string Campo { get; set; }
    }
}
