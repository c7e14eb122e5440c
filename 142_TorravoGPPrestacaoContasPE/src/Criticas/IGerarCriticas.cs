/*
 * Generic contract that turns a sequence of domain items of type T into a list of CamposCritica
 * entries.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas
{
    public interface IGerarCriticas<T>
    {
        IList<CamposCritica> GerarCriticas(IEnumerable<T> listaItensDominio);
    }
}
