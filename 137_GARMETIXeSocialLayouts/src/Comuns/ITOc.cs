/*
 * Requires two DateTime properties, dtExped and dtValid, and two read-write strings, nrOc and
 * orgaoEmissor.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITOc
    {
        DateTime dtExped { get; set; }
        DateTime dtValid { get; set; }
        string nrOc { get; set; }
        string orgaoEmissor { get; set; }
    }
}
