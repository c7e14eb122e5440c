/*
 * Has the same shape as ITRg and ITRic, with nrRne as the number property.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITRne
    {
        DateTime dtExped { get; set; }
        string nrRne { get; set; }
        string orgaoEmissor { get; set; }
    }
}
