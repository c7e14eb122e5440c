/*
 * Generic read contract whose one parameterless method returns every T as a List.
 */
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    public interface IRepositorio<T>
    {
        List<T> BuscarDados();
    }
}
