/*
 * Links NUMERO_CAMPO_BOLETIM to a table code and description plus a CODIGO_TCE number, with every
 * property named in upper case.
 */
namespace JALTENOR.AR.DAL.DTOs
{
    public class TabelaDeCampo
    {
        public int NUMERO_CAMPO_BOLETIM { get; set; }
        public string CODIGO_TABELA_CAMPO { get; set; }
        public string DESCRICAO_TABELA_CAMPO { get; set; }
        public int CODIGO_TCE { get; set; }
    }
}
