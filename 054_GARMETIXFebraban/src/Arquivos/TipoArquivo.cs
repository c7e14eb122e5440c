/*
 * Empty abstract base whose protected constructor allows only subclasses to construct it.
 */
namespace GARMETIX.Febraban.Arquivos
{
    public abstract class TipoArquivo
    {
        protected TipoArquivo() { }
    }
}
