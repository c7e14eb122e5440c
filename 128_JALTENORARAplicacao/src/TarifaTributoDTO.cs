/*
 * Holds a registration-type and tribute pair. TipoCredito maps any listed pair to credit type 9.
 */
namespace JALTENOR.AR.Aplicacao
{
    public class TarifaTributoDTO
    {
        public int CODIGO_TIPO_CADASTRO { get; set; }

        public int CODIGO_TRIBUTO { get; set; }
    }
}
