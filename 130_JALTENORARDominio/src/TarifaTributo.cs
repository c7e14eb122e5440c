/*
 * Pairs a cadastro type code with a tribute code; both are plain ints with no validation.
 */
namespace JALTENOR.AR.Dominio
{
    public class TarifaTributo : EntidadeBase
    {
        public virtual int CODIGO_TIPO_CADASTRO
        {
            get;
            set;
        }

        public virtual int CODIGO_TRIBUTO
        {
            get;
            set;
        }
    }
}
