/*
 * Has the same shape as ITRg, with nrRic in place of nrRg.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITRic
    {
        DateTime dtExped { get; set; }
        string nrRic { get; set; }
        string orgaoEmissor { get; set; }
    }
}
