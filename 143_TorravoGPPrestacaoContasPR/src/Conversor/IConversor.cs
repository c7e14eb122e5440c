using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Conversor
{
    /// <summary>
    /// Turns domain records into the lines of a layout file.
    /// </summary>
    public interface IConversor<TDominio, TLayout>
    {
        IEnumerable<TLayout> Converter(IEnumerable<TDominio> lstDominio);
    }
}
