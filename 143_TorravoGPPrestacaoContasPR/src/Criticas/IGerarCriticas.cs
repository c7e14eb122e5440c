using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    /// <summary>
    /// The checks of one kind of record: the blocking ones, which stop the generation, and the
    /// informative ones, shown after it.
    /// </summary>
    public interface IGerarCriticas<T>
    {
        IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<T> listaItensDominio);
        IList<CamposCritica> GerarCriticasInformativas(IEnumerable<T> listaItensDominio);
    }
}
