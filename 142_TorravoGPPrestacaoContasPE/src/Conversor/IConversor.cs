/*
 * Generic contract that turns a sequence of T into a sequence of TR.
 */
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Conversor
{
    public interface IConversor<T, TR>
    {
        IEnumerable<TR> Converter(IEnumerable<T> lstDominio);
    }
}
