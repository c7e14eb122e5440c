/*
 * Declares dtExped as a DateTime, and nrRg and orgaoEmissor as read-write strings.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITRg
    {
        DateTime dtExped { get; set; }
        string nrRg { get; set; }
        string orgaoEmissor { get; set; }
    }
}
