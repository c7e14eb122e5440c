/*
 * Abstract base giving its subclasses shared year, bimestre and file-type fields, with no
 * validation of its own.
 */
namespace JALTENOR.AR.Dominio
{
    public abstract class Lote : EntidadeBase
    {
        public virtual short Ano { get; set; }
        public virtual short Bimestre { get; set; }
        public virtual short TipoArquivo { get; set; }

        protected Lote()
        {

        }
    }
}
