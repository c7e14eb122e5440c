// Parana
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio
{
    /// <summary>
    /// BuscarDados takes no argument, so an implementation can only filter using its own state.
    /// </summary>
    public interface IRepositorio<T>
    {
        List<T> BuscarDados();
    }
}
