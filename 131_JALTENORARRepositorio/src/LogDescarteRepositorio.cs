/*
 * Supplies LogDescarte persistence solely through inherited base repository operations.
 */
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class LogDescarteRepositorio : RepositorioBase<LogDescarte>
    {
    }
}
