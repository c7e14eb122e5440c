/*
 * Exposes a keyed bag of configuration objects, with a typed lookup by key.
 */
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.Utils.Container
{
    public interface IContainerGP
    {
        IDictionary<string, object> Data { get; }
        T GetData<T>(string key);
    }
}
